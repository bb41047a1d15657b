Namespace Hardware
Public Class BxProductionControlList

    Private Shared theInstance As BxProductionControlList  'Contains the one and only instance of this class (Singleton)

    Private Sub New()
        'load everything which must done only once
        '-----------------------------------------
        MyBase.New()

        InitializeComponent()

    End Sub

    'this one is used instead of the constructor
    Public Shared ReadOnly Property Singleton() As BxProductionControlList
        Get
            ' Created on first read; the private constructor makes this property the only way to
            ' get an instance.
            If (theInstance Is Nothing) Then
                theInstance = New BxProductionControlList()
            End If

            Return theInstance
        End Get
    End Property

    'store the current production control to enable / disable
    Private mProductionProcessControl As ProcessControl

    ''' <summary>
    ''' The setter does not push the new value to rows already in the panel; only rows added later
    ''' by UpdateProductionControlDisplay receive it.
    ''' </summary>
    Public Property ProductionProcessControl() As ProcessControl
        Get
            Return (mProductionProcessControl)
        End Get
        Set(ByVal value As ProcessControl)
            mProductionProcessControl = value
        End Set
    End Property

    'store the production controls of the programmer
    Private mProductionControlList As New Collections.ObjectModel.Collection(Of BXProductionControl)
    'store the copies counter information
    Private mProductionModeCopiesCounter As Integer

    Public ReadOnly Property ProductionControlList() As Collections.ObjectModel.Collection(Of BXProductionControl)
        Get
            Return (mProductionControlList)
        End Get
    End Property

    'disable the buttons if the programmng, reading or erasing process has been started
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Lock() As Boolean
        Get
            'return true if a production control is set and the toolbar buttons are enabled
            Return (mProductionProcessControl IsNot Nothing AndAlso UseSeparateFilesButton.Enabled = True)
        End Get
        Set(ByVal aValue As Boolean)

            ' True enables and False disables the three toggles, while RefreshButton is never
            ' touched. UseSeparateFilesButton alone is compared, so the options button, also
            ' switched by UseSeparateOptionsLock, can be left out of step.
            If UseSeparateFilesButton.Enabled <> aValue Then

                UseSeparateFilesButton.Enabled = aValue
                UseSeparateChipsButton.Enabled = aValue
                UseSeparateOptionsButton.Enabled = aValue

            End If

        End Set

    End Property

    'if UseSeparateChips is used, the chip of every programmer must be different to the chip which is programmed normally
    Public Property UseSeparateChips() As Boolean
        Get
            Return UseSeparateChipsButton.Checked
        End Get
        Set(ByVal aValue As Boolean)
            UseSeparateChipsButton.Checked = aValue
        End Set
    End Property
    'if UseSeparateFiles is used, the file of every programmer must be different to the file which is programmed normally
    Public Property UseSeparateFiles() As Boolean
        Get
            Return UseSeparateFilesButton.Checked
        End Get
        Set(ByVal aValue As Boolean)
            UseSeparateFilesButton.Checked = aValue
        End Set
    End Property
    'if UseSeparateOptions is used, the file which is programmed normally, is loaded with the option description of every programmer differently
    Public Property UseSeparateOptions() As Boolean
        Get
            Return UseSeparateOptionsButton.Checked
        End Get
        Set(ByVal aValue As Boolean)
            UseSeparateOptionsButton.Checked = aValue
        End Set
    End Property

    'if an other programdialog is visible, the option for every programmer must not be changeable
    Public WriteOnly Property UseSeparateOptionsLock() As Boolean
        Set(ByVal aValue As Boolean)
            'disabled if value = true
            UseSeparateOptionsButton.Enabled = Not aValue
        End Set
    End Property

    'change the copies counter for every programming process of the production control ui
    Public Sub SetProductionModeCopiesCounter(ByVal Copies As Integer)
        'change copies counter for every session
        mProductionModeCopiesCounter = Copies

        ' The value is also stored so rows added later start with the same count. Children that
        ' are not production controls are skipped.
        For Each aControl As Control In ProgrammerPanel.Controls

            If TypeOf aControl Is BXProductionControl Then

                DirectCast(aControl, BXProductionControl).Copies = mProductionModeCopiesCounter

            End If
        Next
    End Sub

    'update the device collection and check if a new progammer (or a removed one) is added to the production window
    Private Sub RefreshButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshButton.Click
        'update collection of BxUsbDeviceManager
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
    End Sub

    'if the user will change separate option, the settings control visible state will change
    Private Sub UseSeparateOptionsButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UseSeparateOptionsButton.CheckedChanged

        ' While no process control is set, the button still toggles, but BxUsbDeviceManager and
        ' the lock controls are not updated.
        If mProductionProcessControl IsNot Nothing Then

            'if the settings control is the only control which is changed, change to the setting control programmer lock
            BxUsbDeviceManager.Singleton.ProductionControlSpecifyOptionsEnabled = UseSeparateOptionsButton.Checked
            mProductionProcessControl.ChooseSettingsControl.ProgrammerSpecificLock(UseSeparateOptionsButton.Checked)

            ' Turning options off forces chips off, and 300 forces options on with chips, so
            ' checked chips always imply checked options. Setting Checked here raises the chips
            ' handler, which repeats 269 and 271 and does not come back, because options is now
            ' False.
            If UseSeparateChipsButton.Checked AndAlso UseSeparateOptionsButton.Checked = False Then

                ' disable separate chips too, if separate options are disabled
                UseSeparateChipsButton.Checked = False
                BxUsbDeviceManager.Singleton.ProductionControlSpecifyChipEnabled = UseSeparateChipsButton.Checked

                mProductionProcessControl.ChooseDestinationChipControl.ProgrammerSpecificLock(UseSeparateChipsButton.Checked)

            End If

            UpdateProcessControlCopyLabel()

        End If

    End Sub

    Private Sub UpdateProcessControlCopyLabel()

        'check if separate chips, separate files or separate options is enabled
        'the copies label should be updated if one of them is true
        ProductionProcessControl.UseSetsInsteadOfLabel = (UseSeparateChips Or _
                                                          UseSeparateFiles Or _
                                                          UseSeparateOptions)

    End Sub

    'if the user will change separate chips, the chip select control visible state will change
    Private Sub UseSeparateChipsButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UseSeparateChipsButton.CheckedChanged

        If mProductionProcessControl IsNot Nothing Then

            'if the chip control is the only control which is changed, change to the chip control programmer lock
            BxUsbDeviceManager.Singleton.ProductionControlSpecifyChipEnabled = UseSeparateChipsButton.Checked
            mProductionProcessControl.ChooseDestinationChipControl.ProgrammerSpecificLock(UseSeparateChipsButton.Checked)

            ' Setting options here raises the options handler, which stops because chips is
            ' already True.
            If UseSeparateChipsButton.Checked = True AndAlso UseSeparateOptionsButton.Checked = False Then

                'enable option too if chip should be programmed
                UseSeparateOptionsButton.Checked = True
                BxUsbDeviceManager.Singleton.ProductionControlSpecifyOptionsEnabled = UseSeparateOptionsButton.Checked
                mProductionProcessControl.ChooseSettingsControl.ProgrammerSpecificLock(UseSeparateOptionsButton.Checked)
            End If

            UpdateProcessControlCopyLabel()

        End If

    End Sub

    'if the user will change separate file, the open file text box visible state will change
    Private Sub UseSeparateFilesButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UseSeparateFilesButton.CheckedChanged

        If mProductionProcessControl IsNot Nothing Then

            'if the file control is the only control which is changed, change to the file control programmer lock
            BxUsbDeviceManager.Singleton.ProductionControlSpecifyFileEnabled = UseSeparateFilesButton.Checked
            mProductionProcessControl.ChooseLoadFileControl.ProgrammerSpecificLock(UseSeparateFilesButton.Checked)

            UpdateProcessControlCopyLabel()

        End If

    End Sub

    ''' <summary>
    ''' Each assignment raises its handler only when the value changes. Through the handler rules,
    ''' True or False ends with all three toggles equal.
    ''' </summary>
    Public Sub SetupChecksRemotely(ByVal aValue As Boolean)
        UseSeparateChipsButton.Checked = aValue
        UseSeparateFilesButton.Checked = aValue
        UseSeparateOptionsButton.Checked = aValue
    End Sub

    'add for every programmer a production control or remove the old one
    Protected Friend Sub UpdateProductionControlDisplay()
        'everytime UsbDeviceEndPolling is called, the collection list changes
        'create a new programmer panel and add for every programmer in the deviceList a production control

        Dim theUsbDeviceManager As BxUsbDeviceManager = BxUsbDeviceManager.Singleton()
        Dim LastProdControl As BXProductionControl

        'if number of found programmers are equal or zero
        If ProgrammerPanel.Controls.Count = theUsbDeviceManager.Count Then
            ' The devices are added last-to-first at 385, so panel index Count-1-i holds device i.
            ' The loop compares in that mapping.
            Dim Count As Integer = ProgrammerPanel.Controls.Count - 1
            Dim Index As Integer

            ' A full pass leaves Index at Controls.Count, so the exit check after the loop passes.
            ' An Exit For leaves it lower and forces a rebuild. With zero controls and zero
            ' devices it exits at once. Devices skipped at 391 or 393 make the counts differ,
            ' which also forces a rebuild.
            For Index = 0 To Count
                'count in reverse order to stop as fast as possible in iteration
                'if a difference is found exit the loop and do a complete removing

                LastProdControl = TryCast(ProgrammerPanel.Controls(ProgrammerPanel.Controls.Count - Index - 1), BXProductionControl)

                ' A child that is not a production control is not compared and counts as a match.
                If LastProdControl IsNot Nothing Then

                    'if devices are different exit the loop
                    If LastProdControl.BXProgrammer IsNot theUsbDeviceManager.GetProgrammerFromCollection(Index) Then
                        Exit For
                    End If
                End If
            Next

            'if both collections are identical exit the update function
            If Index > ProgrammerPanel.Controls.Count - 1 Then Exit Sub

        End If

        'check if every production control is removed from ui
        Dim productioncontrolcollectioncleared As Boolean
        'update productioncontrol on ui until every control is removed
        Do
            ' Passes repeat until one finds no production control, so a control passed over while
            ' the collection shrinks is removed on a later pass.
            productioncontrolcollectioncleared = True

            For Each aControl As Control In ProgrammerPanel.Controls
                'only production controls can be removed
                If TypeOf aControl Is BXProductionControl Then
                    ' Rows are only detached here. The same instances come back through
                    ' aProgrammer.ProdControl at 396.
                    ProgrammerPanel.Controls.Remove(aControl)
                    ProductionControlList.Remove(DirectCast(aControl, BXProductionControl))
                    productioncontrolcollectioncleared = False
                End If
            Next

        Loop Until productioncontrolcollectioncleared = True

        ' Reverse order produces the panel-to-device index mapping that the comparison at 345
        ' relies on.
        For Index As Integer = theUsbDeviceManager.Count - 1 To 0 Step -1
            'create for every device appropriate production control and add it to the ui

            Dim aProgrammer As BXProgrammer = theUsbDeviceManager.GetProgrammerFromCollection(Index)

            ' is this device a programmer?, not in bootloader mode?
            If aProgrammer.DeviceModel <> BxDeviceModel.AT89C5130Bootloader And aProgrammer.DeviceModel <> BxDeviceModel.Unknown Then

                If aProgrammer.Connected Then

                    ' check if bxproductioncontrol is exists and if it is added to productioncontrollist
                    If Not ProgrammerPanel.Controls.Contains(aProgrammer.ProdControl) Then

                        ' A device without a ProdControl gets no row, and the next update will see
                        ' a count mismatch again.
                        If aProgrammer.ProdControl IsNot Nothing Then

                            ' update production control data
                            aProgrammer.ProdControl.ProgrammerSpecificChipEnabled = theUsbDeviceManager.ProductionControlSpecifyChipEnabled
                            aProgrammer.ProdControl.ProgrammerSpecificFileEnabled = theUsbDeviceManager.ProductionControlSpecifyFileEnabled
                            aProgrammer.ProdControl.ProgrammerSpecificChipOptionsEnabled = theUsbDeviceManager.ProductionControlSpecifyOptionsEnabled
                            aProgrammer.ProdControl.ProductionProcessControl = mProductionProcessControl
                            aProgrammer.ProdControl.Copies = mProductionModeCopiesCounter

                            ' add it
                            ProgrammerPanel.Controls.Add(aProgrammer.ProdControl)
                            ProductionControlList.Add(aProgrammer.ProdControl)

                            aProgrammer.ProdControl.Dock = DockStyle.Top
                        End If
                    End If
                End If
            End If
        Next
    End Sub

End Class
End Namespace
