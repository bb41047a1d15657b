' Switches the main form's central display between its working modes and keeps the surrounding UI
' in step with the current mode. ChangeMode tears down the old mode's control and toolbar button,
' then loads, attaches, sizes and focuses the new one. It also chooses which dockable windows are
' open, restores the log window's collapsed state for that mode and refreshes the display title.
' The current mode is kept in mProgExpressMode, exposed read-only through ProgExpressMode and
' assigned in ChangeMode after the operator-lock check. Smaller helpers set production-control
' flags, set fixed screenshot window sizes and warn about obsolete project parameters.
Imports Bridalio
Imports System.IO
Imports System.Windows.Forms
Imports Bridalio.Shared.Util
Imports Microsoft.Win32
Imports Bridalio.Devices.Adapters
Imports Bridalio.Hardware
Imports Bridalio.Software.Settings
Imports Bridalio.Shared.DeviceModel
Imports Bridalio.Shared.BXIO
Imports Bridalio.Windows.Forms
Imports Bridalio.Interfaces
Imports Bridalio.Shared

Namespace Global.ProgExpress

Partial Public Class MainForm
    Inherits Bridalio.Windows.Forms.BxCustomForm
    Implements Bridalio.Localizer.ILanguageObserver

    ''' <summary>
    ''' The message is built from a fixed English format string, not from the localized string
    ''' provider used elsewhere in this form.
    ''' </summary>
    Private Sub ShowMessageForObsoleteParameter(ByVal parameter As String)
        Dim message As String = String.Format("Obsolete parameter {0} found in project file. Parameter ignored, please validate the chip options!", parameter)
        BxMsgBox.ShowDialog(message)
    End Sub


#Region "Dockable Windows"

#End Region

#Region "Change mode"

    ''' <summary>
    ''' Read-only, so outside callers have to go through ChangeMode to switch modes and so get the
    ''' lock check and the UI updates.
    ''' </summary>
    Public ReadOnly Property ProgExpressMode As ProgExpressModeEnum
        Get
            Return mProgExpressMode
        End Get
    End Property
    ''' <summary>
    ''' When Mode equals the current mode, only the left toolbar is repainted. IgnoreOperatorMode
    ''' lets a caller skip the operator-lock checks.
    ''' </summary>
    Friend Sub ChangeMode(ByVal Mode As ProgExpressModeEnum, Optional ByVal IgnoreOperatorMode As Boolean = False)

        If ProgExpressMode <> Mode Then

            ' With the operator lock on, the switch is refused with a message if the project or
            ' the global operator settings lock mode selection, and entering SoftwareOptions is
            ' refused under the lock whatever those settings are. Example: lock on and both
            ' LockModeSelection False, so a switch to ProgramChip goes ahead, while the same state
            ' with target SoftwareOptions shows the error and returns.
            If OperatorLock And Not IgnoreOperatorMode Then
                If SettingsProject.LockModeSelection OrElse Bridalio.Software.Settings.ProgExpress.OperatorMode.LockModeSelection OrElse Mode = ProgExpressModeEnum.SoftwareOptions Then
                    BxMsgBox.ShowDialog(Bridalio.Localizer.StringProvider.Strings.Security.OperatorMode.ErrorOperatorModeIsOn)
                    Return
                End If
            End If

            ' Saves the log window's collapsed state under the mode being left; each new mode
            ' below restores its own saved value, so every mode keeps its own log state.
            LogWindowCollapsed(ProgExpressMode) = DockableWindowLog.Collapsed
            ' The left toolbar is hidden only on the start screen.
            LeftToolbar.Visible = Mode <> ProgExpressModeEnum.StartScreen

            'Disable old mode
            Select Case ProgExpressMode
                ' Each old-mode branch hides its control, unchecks its toolbar button and detaches
                ' the control from the main display, so only the new mode's control is attached
                ' afterwards.
                Case ProgExpressModeEnum.StartScreen
                    UC_StartScreen.Visible = False : StartButton.Checked = False
                    hctlMainDisplay.Controls.Remove(UC_StartScreen)

                Case ProgExpressModeEnum.ProgramChip
                    UC_ProgramChip.Visible = False : ProgramModeButton.Checked = False
                    hctlMainDisplay.Controls.Remove(UC_ProgramChip)

                Case ProgExpressModeEnum.CopyChip
                    UC_CopyChip.Visible = False : CopyChipModeButton.Checked = False
                    hctlMainDisplay.Controls.Remove(UC_CopyChip)

                Case ProgExpressModeEnum.ReadChip
                    UC_ReadChip.Visible = False : ReadChipModeButton.Checked = False
                    hctlMainDisplay.Controls.Remove(UC_ReadChip)

                Case ProgExpressModeEnum.ProductionMode
                    UC_ProductionMode.Visible = False : ProductionModeButton.Checked = False
                    hctlMainDisplay.Controls.Remove(UC_ProductionMode)

                Case ProgExpressModeEnum.HexEditor
                    UC_HexEditor.Visible = False : EditModeButton.Checked = False
                    hctlMainDisplay.Controls.Remove(UC_HexEditor)

                Case ProgExpressModeEnum.SoftwareOptions
                    ' Leaving the options screen first applies the edited settings through
                    ' UseSettings, the counterpart of ShowSettings on entry.
                    UC_SoftwareOptions.UseSettings()
                    UC_SoftwareOptions.Visible = False : SettingsModeButton.Checked = False
                    hctlMainDisplay.Controls.Remove(UC_SoftwareOptions)

                ' NotSpecified has no control to tear down.
                Case ProgExpressModeEnum.NotSpecified
            End Select

            'Enable new mode
            mProgExpressMode = Mode
            ' Computed from the new mode: the second panel collapses for the start screen and the
            ' options screen and is shown for every other mode.
            MainSplitContainer.Panel2Collapsed = (mProgExpressMode = ProgExpressModeEnum.StartScreen OrElse mProgExpressMode = ProgExpressModeEnum.SoftwareOptions)

            Select Case Mode
                Case ProgExpressModeEnum.StartScreen
                    LoadStartScreenMode()
                    hctlMainDisplay.Controls.Add(UC_StartScreen)
                    DockableWindowProgrammer.Close() : DockableWindowLog.Close()
                    hctlMainDisplay.SetMainControl(UC_StartScreen)
                    UC_StartScreen.Visible = True
                    ' Parent is set by the Controls.Add call above, so the sizing has to come
                    ' after the Add or Parent would be Nothing; every branch keeps this order.
                    UC_StartScreen.Size = UC_StartScreen.Parent.ClientSize
                    StartButton.Checked = True
                    MainSplitContainer.Panel2Collapsed = True

                Case ProgExpressModeEnum.ProgramChip
                    LoadProgramChipMode(False)
                    hctlMainDisplay.Controls.Add(UC_ProgramChip)
                    ProgramModeButton.Checked = True
                    ' The program, copy, read and hex-editor modes open the log and keep the
                    ' programmer window closed.
                    DockableWindowProgrammer.Close() : DockableWindowLog.Open()
                    DockableWindowLog.Collapsed = LogWindowCollapsed(Mode)
                    hctlMainDisplay.SetMainControl(UC_ProgramChip)
                    UC_ProgramChip.Visible = True
                    UC_ProgramChip.Size = UC_ProgramChip.Parent.ClientSize
                    UC_ProgramChip.RefreshSocketImage(Nothing)
                    UC_ProgramChip.Focus()

                Case ProgExpressModeEnum.CopyChip
                    LoadCopyChipMode(False)
                    hctlMainDisplay.Controls.Add(UC_CopyChip)
                    CopyChipModeButton.Checked = True
                    DockableWindowProgrammer.Close() : DockableWindowLog.Open()
                    DockableWindowLog.Collapsed = LogWindowCollapsed(Mode)
                    hctlMainDisplay.SetMainControl(UC_CopyChip)
                    UC_CopyChip.Visible = True
                    UC_CopyChip.Size = UC_CopyChip.Parent.ClientSize
                    UC_CopyChip.RefreshSocketImage(Nothing)
                    UC_CopyChip.Focus()


                Case ProgExpressModeEnum.ReadChip
                    LoadReadChipMode(False)
                    hctlMainDisplay.Controls.Add(UC_ReadChip)
                    ReadChipModeButton.Checked = True
                    DockableWindowProgrammer.Close() : DockableWindowLog.Open()
                    DockableWindowLog.Collapsed = LogWindowCollapsed(Mode)
                    hctlMainDisplay.SetMainControl(UC_ReadChip)
                    UC_ReadChip.Visible = True
                    UC_ReadChip.Size = UC_ReadChip.Parent.ClientSize
                    UC_ReadChip.RefreshSocketImage(Nothing)
                    UC_ReadChip.Focus()

                Case ProgExpressModeEnum.ProductionMode
                    LoadProductionMode(False)
                    hctlMainDisplay.Controls.Add(UC_ProductionMode)
                    ProductionModeButton.Checked = True
                    ' Production mode is the one mode that opens the programmer window as well as
                    ' the log.
                    DockableWindowLog.Open() : DockableWindowProgrammer.Open()
                    DockableWindowLog.Collapsed = LogWindowCollapsed(Mode)
                    DockableWindowLog.Collapsed = LogWindowCollapsed(Mode)

                    hctlMainDisplay.SetMainControl(UC_ProductionMode)
                    UC_ProductionMode.Visible = True
                    UC_ProductionMode.Size = UC_ProductionMode.Parent.ClientSize
                    UC_ProductionMode.RefreshSocketImage(Nothing)
                    UC_ProductionMode.Focus()

                Case ProgExpressModeEnum.HexEditor
                    LoadHexEditorMode(False)
                    hctlMainDisplay.Controls.Add(UC_HexEditor)
                    UC_HexEditor.RefreshSocketImage()
                    hctlMainDisplay.SetMainControl(UC_HexEditor)
                    UC_HexEditor.Visible = True
                    UC_HexEditor.Size = UC_HexEditor.Parent.ClientSize
                    EditModeButton.Checked = True
                    DockableWindowProgrammer.Close() : DockableWindowLog.Open()
                    DockableWindowLog.Collapsed = LogWindowCollapsed(Mode)

                    UC_HexEditor.Focus()

                Case ProgExpressModeEnum.SoftwareOptions
                    ' LoadSoftwareOptions creates the settings control on first use only, so later
                    ' visits reuse the same instance.
                    LoadSoftwareOptions()
                    hctlMainDisplay.Controls.Add(UC_SoftwareOptions)
                    SettingsModeButton.Checked = True
                    DockableWindowLog.Close() : DockableWindowProgrammer.Close()
                    hctlMainDisplay.SetMainControl(UC_SoftwareOptions)
                    ' Runs on every entry, not only on creation, so the control is refilled with
                    ' the current settings each time the options screen is shown.
                    UC_SoftwareOptions.ShowSettings()
                    UC_SoftwareOptions.Visible = True
                    UC_SoftwareOptions.Size = UC_SoftwareOptions.Parent.ClientSize

                Case ProgExpressModeEnum.NotSpecified
            End Select

            ' The title is refreshed only when the mode actually changed.
            UpdateMainDisplayTitle()
        End If
        ' Also reached when Mode equals the current mode, but not when the operator lock returns
        ' early above.
        LeftToolbar.Invalidate()
    End Sub


    ''' <summary>
    ''' Maps the current mode to a localized title; the start screen gets a title of one space, and
    ''' NotSpecified leaves the previous title in place.
    ''' </summary>
    Private Sub UpdateMainDisplayTitle()
        Select Case mProgExpressMode
            Case ProgExpressModeEnum.StartScreen : hctlMainDisplay.Title = " "
            Case ProgExpressModeEnum.ProgramChip : hctlMainDisplay.Title = Bridalio.Localizer.StringProvider.Strings.Chip.Common.NavProgramChip
            Case ProgExpressModeEnum.CopyChip : hctlMainDisplay.Title = Bridalio.Localizer.StringProvider.Strings.Chip.Common.NavCopyChip
            Case ProgExpressModeEnum.ReadChip : hctlMainDisplay.Title = Bridalio.Localizer.StringProvider.Strings.Chip.Common.NavReadChip
            Case ProgExpressModeEnum.ProductionMode : hctlMainDisplay.Title = Bridalio.Localizer.StringProvider.Strings.Chip.Common.NavProductionMode
            Case ProgExpressModeEnum.HexEditor : hctlMainDisplay.Title = Bridalio.Localizer.StringProvider.Strings.HexEditor.BufferHexEditor
            Case ProgExpressModeEnum.SoftwareOptions : hctlMainDisplay.Title = Bridalio.Localizer.StringProvider.Strings.Options.SoftwareOptions
        End Select
    End Sub
    ''' <summary>
    ''' Creates the settings control lazily, hidden and set to fill its parent; ChangeMode attaches
    ''' it and shows it afterwards.
    ''' </summary>
    Private Sub LoadSoftwareOptions()
        If UC_SoftwareOptions Is Nothing Then
            UC_SoftwareOptions = New SettingsGUI
            UC_SoftwareOptions.Dock = DockStyle.Fill
            UC_SoftwareOptions.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Turns the three production-control specify permissions on the device manager singleton on or
    ''' off together and passes the same value to the production control list's remote check setup.
    ''' </summary>
    Private Sub SetProductionSpecifiedSettings(ByVal aValue As Boolean)
        BxUsbDeviceManager.Singleton.ProductionControlSpecifyChipEnabled = aValue
        BxUsbDeviceManager.Singleton.ProductionControlSpecifyFileEnabled = aValue
        BxUsbDeviceManager.Singleton.ProductionControlSpecifyOptionsEnabled = aValue
        mProductionControlList.SetupChecksRemotely(aValue)
    End Sub

#End Region

#Region "Screenshot"

    ''' <summary>
    ''' The explicit values 0 to 3 pair small and big screenshot variants for the programming and
    ''' hex-editor views.
    ''' </summary>
    Public Enum BxScreenshotType
        SmallProgMode = 0
        SmallHexEditorMode = 1
        BigProgMode = 2
        BigHexEditorMode = 3
    End Enum

    ''' <summary>
    ''' Puts the window at the fixed point 50,50 with a fixed size so screenshots come out with the
    ''' same dimensions each time; the other two size methods differ only in width and height.
    ''' </summary>
    Private Sub SetScreenshotSize1()
        Me.Location = New System.Drawing.Point(50, 50)
        Me.Width = 956
        Me.Height = 454
    End Sub

    Private Sub SetScreenshotSize2()
        Me.Location = New System.Drawing.Point(50, 50)
        Me.Width = 800
        Me.Height = 550
    End Sub

    Private Sub SetScreenshotSize3()
        Me.Location = New System.Drawing.Point(50, 50)
        Me.Width = 800
        Me.Height = 600
    End Sub

#End Region

End Class

End Namespace
