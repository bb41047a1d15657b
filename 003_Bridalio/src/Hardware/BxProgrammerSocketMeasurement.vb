' Reads pin and supply voltages from a BX48-model programmer over USB bulk transfers, classifies
' each pin of the chosen chip as a logic level, and shows the results in instrument displays
' stacked in a panel. A programmer and a chip variant must both be selected before measuring;
' changing either rebuilds the programmer's chip work data, and changing the chip also discards
' every display. A measurement first reads the programmer supply to set the logic thresholds, then
' reads all 48 socket pins and maps the chip's pins onto them. Data and address pins are combined
' into two numbers instead of getting their own displays.
Imports Bridalio.DataTypes

Namespace Hardware
Public Class BxProgrammerSocketMeasurement

    ''' <summary>
    ''' Bits gathered from the pins named D plus a number; reset at the start of every measurement.
    ''' </summary>
    Dim Data As Integer
    Dim DataSignalInvalid As Boolean
    Dim Address As Integer
    Dim AddressSignalInvalid As Boolean

    Dim iChipVariantID As Integer
    Dim mLogicTypeVoltageRange As Windows.Forms.BxLogicTypes.BxLogicVoltageRange
    ''' <summary>
    ''' Maps an instrument name to its display control in Panel; every entry is also a child of
    ''' Panel, so both are cleared together.
    ''' </summary>
    Dim mPinModeDisplays As New Dictionary(Of String, Windows.Forms.BxInstrumentDisplay)
    Dim iSelectedProgrammer As BXProgrammer

    Const ReferenceVoltage_mV As Integer = 3000
    Const ProgrammableGainAmplifier As Integer = 1

    ''' <summary>
    ''' Supply voltage in volts, set by GetProgrammerVoltages from channel 4 and used to derive the
    ''' logic-high thresholds.
    ''' </summary>
    Dim ProgrammerVCC As Double

    Friend Property SelectedProgrammer() As BXProgrammer
        Get
            ' Only a BX48 model is exposed; any other stored programmer reads as Nothing, so
            ' callers treat it as not selected.
            If iSelectedProgrammer IsNot Nothing Then
                Select Case iSelectedProgrammer.DeviceModel

                    Case BxDeviceModel.BX48
                        Return iSelectedProgrammer
                    Case Else
                        Return Nothing
                End Select
            End If
            Return Nothing
        End Get
        Set(ByVal Value As BXProgrammer)
            iSelectedProgrammer = Value

            ' The check reads through the filtered getter, so work data is rebuilt only for a BX48
            ' and only once a chip has been chosen.
            If SelectedProgrammer IsNot Nothing And ChipVariantID > 0 Then
                SelectedProgrammer.ChipWorkData = BxChipWorkData.GetNewChipWorkData(ChipVariantID, SelectedProgrammer.ProgrammerID, SelectedProgrammer.HardwareVersion, SelectedProgrammer.FirmwareVersion, False)
            End If
        End Set
    End Property

    Public Property LogicTypeVoltageRange() As Windows.Forms.BxLogicTypes.BxLogicVoltageRange
        Get
            Return mLogicTypeVoltageRange
        End Get
        Set(ByVal value As Windows.Forms.BxLogicTypes.BxLogicVoltageRange)
            mLogicTypeVoltageRange = value
        End Set
    End Property

    Private Property ChipVariantID() As Integer
        Get
            Return iChipVariantID
        End Get
        Set(ByVal value As Integer)
            ' Assigning the same ID does nothing, so the displays survive reselecting the current
            ' chip.
            If value <> iChipVariantID Then
                iChipVariantID = value
                If SelectedProgrammer IsNot Nothing Then
                    SelectedProgrammer.ChipWorkData = BxChipWorkData.GetNewChipWorkData(ChipVariantID, SelectedProgrammer.ProgrammerID, SelectedProgrammer.HardwareVersion, SelectedProgrammer.FirmwareVersion, False)
                End If
                ' The old displays belong to the previous chip's pin names; clearing only the
                ' panel would leave dictionary entries pointing at removed controls.
                Panel.Controls.Clear()
                mPinModeDisplays.Clear()
            End If
        End Set
    End Property

    Private Sub MeasurePinsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MeasurePinsButton.Click
        Dim myPins(47) As Double
        If SelectedProgrammer Is Nothing Then
            MsgBox("Please select a Programmer first...")
            Exit Sub
        End If

        If SelectedProgrammer.ChipWorkData.SelectedChipVariantData.ChipVariantID = 0 Then
            MsgBox("Please select a Chip first...")
            Exit Sub
        End If

        ' Must run before the thresholds below, which are derived from ProgrammerVCC.
        GetProgrammerVoltages()

        mLogicTypeVoltageRange.LowMinValue = 0
        mLogicTypeVoltageRange.LowMaxValue = 0.3

        ' For example a 5.0 V supply gives a high range of 4.0 V to 5.5 V, while low is fixed at 0
        ' V to 0.3 V.
        mLogicTypeVoltageRange.HighMinValue = ProgrammerVCC * 0.8
        mLogicTypeVoltageRange.HighMaxValue = ProgrammerVCC * 1.1

        myPins = GetPinVoltage()
        Dim pinDisplay As Windows.Forms.BxInstrumentDisplay

        Data = 0
        DataSignalInvalid = False
        Address = 0
        AddressSignalInvalid = False

        ' Centres the chip in the 48-pin socket: a 28-pin chip gives (48 - 28) / 2 = 10, so chip
        ' pin 0 reads myPins(10); CInt rounds a half to even, so 10.5 becomes 10.
        Dim StartPoint As Integer = 48 - (SelectedProgrammer.ChipWorkData.SelectedChipVariantData.AdaptedPinCount)
        StartPoint = CInt(StartPoint / 2)
        For i As Integer = 0 To SelectedProgrammer.ChipWorkData.SelectedChipVariantData.AdaptedPinCount - 1
            Dim pinName As String = SelectedProgrammer.ChipWorkData.SelectedChipVariantData.AdaptedPinName(i)
            Dim pinvoltage As Double = myPins(i + StartPoint)

            Dim LogicDetectedType As Windows.Forms.BxLogicType = Windows.Forms.BxLogicTypes.GetLogicType(pinvoltage, mLogicTypeVoltageRange)

            ' Special case for Address and Data, Set Data and Address values.
            If IsNumeric(pinName.Substring(1)) Then
                Dim valueExponent As Integer = Integer.Parse(pinName.Substring(1))
                If pinName.StartsWith("D") Then
                    Select Case LogicDetectedType
                        Case Windows.Forms.BxLogicType.High
                            ' Each high pin adds its bit weight: "D3" at logic high adds 2^3 = 8
                            ' to Data.
                            Data += CInt(Math.Pow(2, valueExponent))
                        Case Windows.Forms.BxLogicType.Voltage
                            DataSignalInvalid = True
                    End Select
                    ' Data and address pins get no display of their own; they feed the combined
                    ' Data and Address displays after the loop.
                    Continue For
                ElseIf pinName.StartsWith("A") Then
                    Select Case LogicDetectedType
                        Case Windows.Forms.BxLogicType.High
                            Address += CInt(Math.Pow(2, valueExponent))
                        Case Windows.Forms.BxLogicType.Voltage
                            AddressSignalInvalid = True
                    End Select
                    Continue For
                Else
                    ' A numbered pin that starts with neither D nor A is skipped without a
                    ' display.
                    Continue For
                End If
            End If

            ' Find existing Display object...
            If mPinModeDisplays.ContainsKey(pinName) = False Then
                'Create a new object
                pinDisplay = GetNewInstrumentDisplay(pinName)

                ' Supply and ground pins show a plain voltage; every other pin shows its logic
                ' level with the voltage as a secondary value.
                If pinName = "VCC" OrElse pinName = "VPP" OrElse pinName = "VHH" OrElse pinName = "GND" Then
                    pinDisplay.MainValueDisplay = Windows.Forms.BxInstrumentValueDisplay.Voltage
                    pinDisplay.MainValueUnit = Windows.Forms.BxInstrumentUnit.V
                Else
                    pinDisplay.MainValueDisplay = Windows.Forms.BxInstrumentValueDisplay.Logic
                    pinDisplay.MainValueUnit = Windows.Forms.BxInstrumentUnit.None

                    pinDisplay.SubValueDisplay = Windows.Forms.BxInstrumentValueDisplay.Voltage
                    pinDisplay.SubValueUnit = Windows.Forms.BxInstrumentUnit.V
                End If
            Else
                pinDisplay = mPinModeDisplays.Item(pinName)
            End If

            ' The range is reapplied on every measurement because the thresholds follow the supply
            ' voltage just read.
            pinDisplay.LogicTypeVoltageRange = mLogicTypeVoltageRange
            pinDisplay.SetMainValue(pinvoltage)
            pinDisplay.SetSubValue(pinvoltage)
        Next

        ' Special case for Address and Data, Set Data and Address values.
        If mPinModeDisplays.ContainsKey("Data") = False Then
            'Create a new object
            pinDisplay = GetNewInstrumentDisplay("Data")
            ' Data shows hexadecimal as main value and decimal as secondary value.
            pinDisplay.SubValueDisplay = Windows.Forms.BxInstrumentValueDisplay.DecimalNumber
        Else
            pinDisplay = mPinModeDisplays.Item("Data")
        End If
        If DataSignalInvalid = True Then
            ' Any pin in the undefined band between the low and high ranges makes the whole value
            ' -1.
            Data = -1
        End If
        pinDisplay.SetMainValue(Data)
        pinDisplay.SetSubValue(Data)

        If mPinModeDisplays.ContainsKey("Address") = False Then
            pinDisplay = GetNewInstrumentDisplay("Address")
            pinDisplay.SubValueDisplay = Windows.Forms.BxInstrumentValueDisplay.DecimalNumber
        Else
            pinDisplay = mPinModeDisplays.Item("Address")
        End If
        If AddressSignalInvalid = True Then
            Address = -1
        End If
        pinDisplay.SetMainValue(Address)
        pinDisplay.SetSubValue(Address)


    End Sub

    ''' <summary>
    ''' New displays default to a hexadecimal main value and no secondary value. They are docked in
    ''' Panel and registered by name; Dictionary.Add throws on a duplicate name, so callers check
    ''' ContainsKey first.
    ''' </summary>
    Private Function GetNewInstrumentDisplay(ByVal Name As String) As Windows.Forms.BxInstrumentDisplay
        Dim pinDisplay As Windows.Forms.BxInstrumentDisplay
        pinDisplay = New Windows.Forms.BxInstrumentDisplay

        pinDisplay.MainValueDisplay = Windows.Forms.BxInstrumentValueDisplay.HexadecimalNumber
        pinDisplay.SubValueDisplay = Windows.Forms.BxInstrumentValueDisplay.None
        pinDisplay.InstrumentName = Name
        Panel.Controls.Add(pinDisplay)
        pinDisplay.Dock = DockStyle.Top
        mPinModeDisplays.Add(Name, pinDisplay)
        Return pinDisplay
    End Function

    Private Sub RefreshDisplays()

    End Sub

#Region "Choose Programmer and Chip Methods"
    Private Sub FillComboBoxWithActiveProgrammers(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChooseProgrammerButton.DropDownOpening
        ' Runs every time the menu opens, so the list reflects programmers plugged in or removed
        ' since the last look.
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()

        ChooseProgrammerButton.DropDownItems.Clear()

        If BxUsbDeviceManager.Singleton.Count > 0 Then
            For indexOfProgrammer As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1
                Dim myProgrammer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(indexOfProgrammer)
                If myProgrammer IsNot Nothing Then
                    Dim NewItem As New ToolStripMenuItem

                    NewItem.Text = myProgrammer.DeviceName & " (" & Localizer.StringProvider.Strings.Chip.SerialNumbers.SerialNumberAbbreviation & myProgrammer.SerialNumber & ")"
                    NewItem.Tag = myProgrammer
                    ' When no usable programmer is selected, each listed one is assigned in turn;
                    ' a non-BX48 reads back as Nothing, so the next candidate is tried.
                    If SelectedProgrammer Is Nothing OrElse SelectedProgrammer.Connected = False Then
                        SelectedProgrammer = myProgrammer
                    End If
                    ' Compared by reference after the assignment above, so the auto-selected entry
                    ' also appears checked.
                    NewItem.Checked = (myProgrammer Is SelectedProgrammer)

                    AddHandler NewItem.Click, AddressOf ChooseProgrammer

                    ChooseProgrammerButton.DropDownItems.Add(NewItem)

                End If
            Next
        Else
            ' The placeholder has no Tag and no Click handler, so choosing it changes nothing.
            Dim NewItem As New ToolStripMenuItem

            NewItem.Text = Localizer.StringProvider.Strings.Programmer.NoBridalioProgrammerDetected
            NewItem.Tag = Nothing

            ChooseProgrammerButton.DropDownItems.Add(NewItem)
        End If

    End Sub

    Private Sub ChooseProgrammer(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim menuitem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)

        If menuitem IsNot Nothing Then
            SelectedProgrammer = TryCast(menuitem.Tag, BXProgrammer)
        Else
            ' A sender that is not a menu item falls back to the first programmer in the
            ' collection, or to none.
            If BxUsbDeviceManager.Singleton.Count > 0 Then
                SelectedProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(0)
            Else
                SelectedProgrammer = Nothing
            End If
        End If
    End Sub


#End Region

#Region "Measure Pins Methods"

    Private Sub GetProgrammerVoltages()
        ' Read through the filtered getter, so callers must have confirmed a programmer is
        ' selected; nothing is checked here.
        Dim usb_send_message(24) As Byte
        Dim usb_get_message(50) As Byte
        Dim myPin(47) As Double

        ' A single-byte request is sent and 32 bytes are read back; each channel value is a
        ' big-endian pair starting at byte 2.
        usb_send_message(0) = &H91

        SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, usb_send_message, 1)
        SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, usb_get_message, 32)

        For channel As Integer = 0 To 8
            ' Raw counts become millivolts as raw / 1024 * 3000 / 1; for example, a raw value of
            ' 512 gives 1500 mV before the channel's multiplier.
            Dim dblVoltage As Double = ((CType(usb_get_message(2 + (channel * 2)), Integer) << 8) + usb_get_message(3 + (channel * 2))) / 1024 * ReferenceVoltage_mV / ProgrammableGainAmplifier
            Select Case channel
                Case 0
                    dblVoltage = dblVoltage * 1
                    Me.Text = "Channel 1 - GND Shunt: "
                Case 1
                    dblVoltage = dblVoltage * 8
                    Me.Text = "Channel 2 - AMP Pindriver 2: "
                Case 2
                    dblVoltage = dblVoltage * 2
                    Me.Text = "Channel 3 - Battery: "
                Case 3
                    dblVoltage = dblVoltage * 8
                    Me.Text = "Channel 4 - AMP Pindriver 1: "
                Case 4
                    dblVoltage = dblVoltage * 4
                    ' With the four-times multiplier, raw 512 gives 6000 mV, stored as 6.0 V.
                    ProgrammerVCC = dblVoltage / 1000
                Case 5
                    dblVoltage = dblVoltage * 8
                    Me.Text = "Channel 6 - V1: "
                Case 6
                    dblVoltage = dblVoltage * 8
                    Me.Text = "Channel 7 - VMain2: "
                Case 7
                    dblVoltage = dblVoltage * 4
                    Me.Text = "Channel 8 - V2: "
                Case Else
                    Me.Text = ""

            End Select
            If channel = 8 Then
                Dim temperature As Double = ((dblVoltage - 776) / 2.86)
            End If
        Next
    End Sub

    Private Function GetPinVoltage() As Double()
        Dim usb_send_message(24) As Byte
        Dim usb_get_message(50) As Byte
        Dim myPin(47) As Double

        ' Without a programmer every pin reads 0 V, so all pins fall in the low range.
        If SelectedProgrammer Is Nothing = True Then
            Return myPin
        End If

        usb_send_message(0) = &H92

        ' Two passes of 24 pins: the request lists pin numbers 1 to 24 on the first pass and 25 to
        ' 48 on the second.
        For j As Integer = 0 To 24 Step 24
            For k As Integer = 1 To 24
                usb_send_message(k) = CByte(j + k)
            Next

            SelectedProgrammer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, usb_send_message, 25)
            SelectedProgrammer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, usb_get_message, 50)

            For i As Integer = 1 To 24
                ' Reply bytes 2 and 3 hold the first pin, big-endian, up to bytes 48 and 49 for
                ' the 24th.
                Dim rawValue As Integer = (CType(usb_get_message(i * 2), Integer) << 8) + usb_get_message(i * 2 + 1)
                ' Millivolts are scaled by 8 and turned into volts: raw 256 gives 256 / 1024 *
                ' 3000 * 8 = 6000 mV, or 6.0 V.
                myPin(j + i - 1) = (rawValue / 1024 * ReferenceVoltage_mV / 1 * 8) / 1000
            Next
        Next
        Return myPin

    End Function


#End Region

#Region "Choose Chip Methods"


    Private Sub OpenChipBrowserButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenChipBrowserButton.Click

        Dim myChipBrowser As ChipBrowser = ChipBrowser.GetInstance
        Dim result As DialogResult

        If SelectedProgrammer IsNot Nothing Then
            myChipBrowser.ShowChipsForProgrammerID = SelectedProgrammer.ProgrammerID
            myChipBrowser.ShowChipsForProgrammerHardwareVersion = SelectedProgrammer.HardwareVersion
        Else
            ' With no programmer the browser is given -1 and a fixed hardware version string
            ' instead of a real programmer's values.
            myChipBrowser.ShowChipsForProgrammerID = -1
            myChipBrowser.ShowChipsForProgrammerHardwareVersion = "01.00"
        End If

        myChipBrowser.UpdateView()

        result = myChipBrowser.ShowDialog()
        If result = DialogResult.OK Then

            ' Refreshed before ChipVariantID is set, which clears the displays and rebuilds work
            ' data.
            FillComboBoxWithLastUsedChips(Me, EventArgs.Empty)
            ChipVariantID = myChipBrowser.ChipVariantID
            DisplayChipName(myChipBrowser.ManufacturerAndChipName)
        End If
    End Sub

    Private Sub FillComboBoxWithLastUsedChips(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If LastUsed.LastUsedChips.GetInstance.GetLastUsedStrings IsNot Nothing Then
            'Remove all dynamically created Items (indicated by having a tag...)
            Dim index As Integer = 0
            ' The index only advances when nothing is removed, because RemoveAt shifts later items
            ' down; untagged items are the menu's fixed entries and stay.
            Do While index < ChooseChipButton.DropDownItems.Count
                If ChooseChipButton.DropDownItems(index).Tag IsNot Nothing Then
                    ChooseChipButton.DropDownItems.RemoveAt(index)
                Else
                    index += 1
                End If
            Loop


            ' IDs and names are paired by index, so both arrays must have the same length.
            Dim chipIDs() As Integer = LastUsed.LastUsedChips.GetInstance.GetLastUsedIDs
            Dim chipNames() As String = LastUsed.LastUsedChips.GetInstance.GetLastUsedStrings

            For index = 0 To chipNames.Length - 1
                Dim menuItem As New ToolStripMenuItem

                menuItem.Text = chipNames(index)
                ' The tag marks the item as one built here and carries the chip ID read back by
                ' ChooseChip.
                menuItem.Tag = chipIDs(index)

                AddHandler menuItem.Click, AddressOf ChooseChip

                ChooseChipButton.DropDownItems.Add(menuItem)
            Next
        End If
    End Sub

    Private Sub ChooseChip(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim menuitem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If menuitem IsNot Nothing Then
            ChipVariantID = CType(menuitem.Tag, Integer)
            ' Text is shown before it is recorded, so SetIntoLastUsed stores the cleaned name now
            ' on the button.
            If ChipVariantID > BxConst.InvalidChipVariantID Then
                DisplayChipName(menuitem.Text)
                LastUsed.LastUsedChips.GetInstance.SetIntoLastUsed(ChipVariantID, ChooseChipButton.Text)
            Else
                DisplayChipName(Localizer.StringProvider.Strings.Chip.Process.PleaseChooseAChip)
            End If
        Else
            ' A call with no menu item restores the most recently used chip, if one is valid.
            If LastUsed.LastUsedChips.GetInstance.GetLastUsedID > BxConst.InvalidChipVariantID Then
                ChipVariantID = (LastUsed.LastUsedChips.GetInstance.GetLastUsedID)
                DisplayChipName(LastUsed.LastUsedChips.GetInstance.GetLastUsedString)
            Else
                DisplayChipName(Localizer.StringProvider.Strings.Chip.Process.PleaseChooseAChip)
            End If
        End If
    End Sub

    Private Sub DisplayChipName(ByVal Name As String)
        ' Each bracketed group becomes one space and double spaces are then removed: "ABC (DIP28)"
        ' becomes "ABC" followed by two spaces, which the next step deletes, leaving "ABC".
        Name = System.Text.RegularExpressions.Regex.Replace(Name, "\([^\(]*\)", " ")
        ChooseChipButton.Text = Name.Replace("  ", "")
    End Sub

#End Region

End Class
End Namespace
