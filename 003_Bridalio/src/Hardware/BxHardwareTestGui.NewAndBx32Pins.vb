' Sets up a hardware test panel and drives the pin switches of a BX32-family programmer. The
' constructor fills the programmer-type list and the Open drop-down with production test files,
' then selects the first BX40 mode before calling UpdateComboboxes. Each of the eight BX32 pin
' radio buttons sends its CheckedChanged event to BX32RadioButtonChanged. That routine rebuilds
' the VPP and VCC pin masks from every button's current state, sends them to the selected
' programmer, and then sets the voltages.
Imports Bridalio.Usb

Namespace Hardware

    Partial Public Class BxHardwareTestGui
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' VB array bounds are upper indices, so each of these holds 81 strings, indexed 0 to 80.
        ''' </summary>
        Private BX32Messinfo(80) As String
        Private BX40Messinfo(80) As String

        Public Sub New()
            InitializeComponent()

            ' These are the model and version pairs offered for testing: two BX32P, two BX40 and
            ' one BX48 entry.
            cboTestProgrammerType.Items.Add(New BxProgrammerHardwareInfo(BxDeviceModel.BX32P, "01.00"))
            cboTestProgrammerType.Items.Add(New BxProgrammerHardwareInfo(BxDeviceModel.BX32P, "02.00"))
            cboTestProgrammerType.Items.Add(New BxProgrammerHardwareInfo(BxDeviceModel.BX40, "01.00"))
            cboTestProgrammerType.Items.Add(New BxProgrammerHardwareInfo(BxDeviceModel.BX40, "02.00"))
            cboTestProgrammerType.Items.Add(New BxProgrammerHardwareInfo(BxDeviceModel.BX48, "01.00"))

            ' Each menu item shows a short file name and keeps the full path in Tag, and all items
            ' share the OpenLastFile click handler. Adding a test file takes one more block of
            ' this shape.
            Dim menuItem As New System.Windows.Forms.ToolStripMenuItem
            menuItem.Text = "BX32P Produktionstest.txt"
            menuItem.Tag = "X:\Produkte und Projekte\Software\Prog-Production\Testfiles\BX32P Produktionstest.txt"
            AddHandler menuItem.Click, AddressOf OpenLastFile
            OpenButton.DropDownItems.Add(menuItem)

            menuItem = New System.Windows.Forms.ToolStripMenuItem
            menuItem.Text = "BX32PII Produktionstest.txt"
            menuItem.Tag = "X:\Produkte und Projekte\Software\Prog-Production\Testfiles\BX32PII Produktionstest.txt"
            AddHandler menuItem.Click, AddressOf OpenLastFile
            OpenButton.DropDownItems.Add(menuItem)

            menuItem = New System.Windows.Forms.ToolStripMenuItem
            menuItem.Text = "BX40 Produktionstest.txt"
            menuItem.Tag = "X:\Produkte und Projekte\Software\Prog-Production\Testfiles\BX40 Produktionstest.txt"
            AddHandler menuItem.Click, AddressOf OpenLastFile
            OpenButton.DropDownItems.Add(menuItem)

            menuItem = New System.Windows.Forms.ToolStripMenuItem
            menuItem.Text = "BX40II Produktionstest.txt"
            menuItem.Tag = "X:\Produkte und Projekte\Software\Prog-Production\Testfiles\BX40II Produktionstest.txt"
            AddHandler menuItem.Click, AddressOf OpenLastFile
            OpenButton.DropDownItems.Add(menuItem)

            menuItem = New System.Windows.Forms.ToolStripMenuItem
            menuItem.Text = "BX48 Produktionstest.txt"
            menuItem.Tag = "X:\Produkte und Projekte\Software\Prog-Production\Testfiles\BX48 Produktionstest.txt"
            AddHandler menuItem.Click, AddressOf OpenLastFile
            OpenButton.DropDownItems.Add(menuItem)

            ' The mode index is set before UpdateComboboxes runs, so that call starts with a
            ' selection rather than index -1.
            cboBX40Mode.SelectedIndex = 0
            UpdateComboboxes()
        End Sub

        ''' <summary>
        ''' All eight handlers delegate to one routine, which reads every button afresh. Firing
        ''' twice, for example for the button that loses its check and the one that gains it, gives
        ''' the same masks.
        ''' </summary>
        Private Sub R_BX32_Pin1VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX32_Pin1VPP.CheckedChanged
            BX32RadioButtonChanged()
        End Sub

        Private Sub R_BX32_Pin3VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX32_Pin3VPP.CheckedChanged
            BX32RadioButtonChanged()
        End Sub

        Private Sub R_BX32_Pin26VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX32_Pin26VPP.CheckedChanged
            BX32RadioButtonChanged()
        End Sub

        Private Sub R_BX32_Pin24VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX32_Pin24VPP.CheckedChanged
            BX32RadioButtonChanged()
        End Sub

        Private Sub R_BX32_Pin1220VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX32_Pin1220VCC.CheckedChanged
            BX32RadioButtonChanged()
        End Sub

        Private Sub R_BX32_Pin28VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX32_Pin28VCC.CheckedChanged
            BX32RadioButtonChanged()
        End Sub

        Private Sub R_BX32_Pin30VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX32_Pin30VCC.CheckedChanged
            BX32RadioButtonChanged()
        End Sub

        Private Sub R_BX32_Pin32VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX32_Pin32VCC.CheckedChanged
            BX32RadioButtonChanged()
        End Sub

        ''' <summary>
        ''' Returns silently when live mode is off or the programmer is not ready. The message box
        ''' appears only when no BX32 or BX32P programmer is selected.
        ''' </summary>
        Private Sub BX32RadioButtonChanged()

            Dim pinstatus As Byte = 0
            Dim pinstatusVcc As Byte = 0
            Dim pinstatusVcc2 As Byte = 0

            ' A null check comes first so that DeviceModel is never read on Nothing.
            If UC_Programmer.SelectedBxProgrammer IsNot Nothing AndAlso (UC_Programmer.SelectedBxProgrammer.DeviceModel = BxDeviceModel.BX32 Or UC_Programmer.SelectedBxProgrammer.DeviceModel = BxDeviceModel.BX32P) Then
                If (C_LiveMode.Checked) AndAlso BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(UC_Programmer.SelectedBxProgrammer, True) Then

                    ' VPP pins take bits 0 to 3 (pin 1 = 1, 3 = 2, 24 = 4, 26 = 8), and VCC pins
                    ' take bits 4 to 7 (32 = 16, 30 = 32, 28 = 64, 12/20 = 128). With pin 3 VPP
                    ' and pin 28 VCC checked, for example, pinstatus is 2 and pinstatusVcc is 64.
                    ' The sums stay within 15 and 240, so a Byte cannot overflow.
                    If R_BX32_Pin1VPP.Checked Then
                        pinstatus += 1
                    End If
                    If R_BX32_Pin3VPP.Checked Then
                        pinstatus += 2
                    End If
                    If R_BX32_Pin24VPP.Checked Then
                        pinstatus += 4
                    End If
                    If R_BX32_Pin26VPP.Checked Then
                        pinstatus += 8
                    End If
                    If R_BX32_Pin32VCC.Checked Then
                        pinstatusVcc += 16
                    End If
                    If R_BX32_Pin30VCC.Checked Then
                        pinstatusVcc += 32
                    End If
                    If R_BX32_Pin28VCC.Checked Then
                        pinstatusVcc += 64
                    End If
                    If R_BX32_Pin1220VCC.Checked Then
                        pinstatusVcc += 128
                    End If

                    Dim pinConnection As New BxPinConnectionBx3240
                    pinConnection.VPPMaskOn = pinstatus
                    pinConnection.VCCMaskOn = pinstatusVcc
                    pinConnection.VCCMaskOn2 = pinstatusVcc2

                    ' The pins are connected before BX32SetVoltages runs, so the voltages apply to
                    ' the new pin configuration.
                    DirectCast(UC_Programmer.SelectedBxProgrammer, BxProgrammerBX3248).BX3240PinConnect(0L, pinConnection, 8, "Eprom")
                    BX32SetVoltages()

                    ' The VPP driver is switched on only when at least one VPP bit is set. A zero
                    ' mask leaves the driver as it was.
                    If (pinstatus <> 0) Then
                        UC_Programmer.SelectedBxProgrammer.SetVppDriver(True)
                    End If

                End If
            Else
                Bridalio.Windows.Forms.BxMsgBox.ShowDialog("Please select a BX32 or BX32P programmer first!")
            End If
        End Sub

    End Class

End Namespace
