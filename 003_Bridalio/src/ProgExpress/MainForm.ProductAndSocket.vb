' Keeps the selected software product, the socket label and the form's shutdown in step with the
' active ProgExpress mode. Setting the product passes it to the hex editor and re-applies the
' current mode. In hex-editor mode with ProgTuner it also opens the log window. Socket-change
' events from every mode control arrive at one handler, which only lets the active mode's control
' update the label. A read control's request to show its buffer switches to hex-editor mode before
' passing the job queue on. Closing stores the licence state, shuts down USB, saves settings and
' then runs the base handler.
Option Compare Text

Imports Bridalio
Imports ProgExpress.JobArchiv
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.Extensions
Imports Bridalio.Software

Namespace Global.ProgExpress
Partial Public Class MainForm
    Inherits Bridalio.Windows.Forms.BxCustomForm
    Implements ILanguageObserver

#Region " Fields "

#End Region

    Public Event ReceivedWMCopyData As EventHandler(Of BxStringReceivedEventArgs)
    Friend Property BxSoftwareProduct() As BxSoftwareProduct
        Get
            Return mBxSoftwareProduct
        End Get
        Set(ByVal value As BxSoftwareProduct)
            mBxSoftwareProduct = value

            ' The null check lets the product be set while the hex editor control does not yet
            ' exist.
            If UC_HexEditor IsNot Nothing Then
                UC_HexEditor.BxSoftwareProduct = mBxSoftwareProduct
            End If

            ' Runs the current mode again so the mode controls pick up the new product.
            ChangeMode(ProgExpressMode, False)
            ' Non-short-circuit And evaluates both tests, and the log opens only when both hold.
            If ProgExpressMode = ProgExpressModeEnum.HexEditor _
            And mBxSoftwareProduct = BxSoftwareProduct.ProgTuner Then

                DockableWindowLog.Open()
            End If
            UpdateWindowTitle()

        End Set
    End Property

    ''' <summary>
    ''' Every mode control raises this event, but only the control for the active mode may update
    ''' the socket label. Events from the other controls leave fromActiveMode False and are ignored.
    ''' </summary>
    Private Sub SocketChanged(ByVal sender As Object, ByVal e As Bridalio.Hardware.SocketChangedEventArgs) _
        Handles UC_ProgramChip.SocketChanged, UC_CopyChip.SocketChanged, UC_ReadChip.SocketChanged, _
                UC_ProductionMode.SocketChanged, UC_HexEditor.SocketChanged
        Dim fromActiveMode As Boolean = False
        Dim pc As ProcessControl = TryCast(sender, ProcessControl)
        If pc IsNot Nothing Then
            Select Case pc.AppeareanceMode

                Case Bridalio.Hardware.ProcessControlMode.ChipCopy
                    If ProgExpressMode = ProgExpressModeEnum.CopyChip Then
                        fromActiveMode = True
                    End If

                Case Bridalio.Hardware.ProcessControlMode.ChipProgramming
                    If ProgExpressMode = ProgExpressModeEnum.ProgramChip Then
                        fromActiveMode = True
                    End If

                Case Bridalio.Hardware.ProcessControlMode.ChipRead
                    If ProgExpressMode = ProgExpressModeEnum.ReadChip Then
                        fromActiveMode = True
                    End If

                Case Bridalio.Hardware.ProcessControlMode.ProductionMode
                    If ProgExpressMode = ProgExpressModeEnum.ProductionMode Then
                        fromActiveMode = True
                    End If

            End Select
        End If

        ' The hex editor is matched by its type, not by AppeareanceMode, so any BxHexDataControl
        ' sender counts while in HexEditor mode.
        If (ProgExpressMode = ProgExpressModeEnum.HexEditor And TypeOf sender Is Bridalio.Hardware.BxHexDataControl) Then
            fromActiveMode = True
        End If

        If fromActiveMode Then
            If e.Programmer IsNot Nothing Then
                ' The previous image tag is kept so the special-position warning fires only on a
                ' change. With an old tag of "ChipSpecialPosition" and the same new tag, no dialog
                ' appears. With any other old tag, the dialog appears.
                Dim chipImage As String = ""
                If Label.Image IsNot Nothing AndAlso Label.Image.Tag IsNot Nothing Then chipImage = Label.Image.Tag.ToString
                Label.Image = e.Programmer.GetSocketChipImage(e.ChipVariantID)
                If String.IsNullOrEmpty(e.Programmer.SerialNumber) Then
                    Label.ToolTipText = ""
                Else
                    Label.ToolTipText = e.Programmer.SerialNumber
                End If

                If (Label.Image IsNot Nothing AndAlso Label.Image.Tag IsNot Nothing) Then
                    ' Under Option Compare Text this comparison ignores case.
                    If (Label.Image.Tag.ToString = "ChipSpecialPosition" And chipImage <> Label.Image.Tag.ToString) Then
                        If GlobalProgrammerSettings.MsgWarningChipPositionSpecial Then
                            Bridalio.Windows.Forms.BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Common.ChipPositionSpecial, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, StringProvider.Strings.Common.DontShowThisDialogAgain, Nothing, Nothing)
                            ' Ticking the dialog's check box clears the setting, and the warning
                            ' is not shown again.
                            If Bridalio.Windows.Forms.BxMsgBox.CheckBoxResult Then
                                GlobalProgrammerSettings.MsgWarningChipPositionSpecial = False
                            End If
                        End If
                    End If
                End If

                Label.Visible = True
            Else
                ' A missing programmer hides the label. Events from inactive modes never reach
                ' here and leave the label unchanged.
                Label.Visible = False
            End If
        End If
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' The licence state is captured and USB shut down before My.Settings.Save and the base
        ' OnClosing, which raises Closing.
        Bridalio.Software.Settings.ProgExpress.AdditionalLicences = Bridalio.Windows.Forms.BxLicenseCollection.GetInstance.GetState()
        BxLibUsb.GetInstance.Shutdown()
        My.Settings.Save()
        MyBase.OnClosing(e)
    End Sub

    Private Sub ShowBufferInHexEditor(ByVal sender As Object, ByVal e As EventArgs) Handles UC_ReadChip.ShowHexEditor
        ' Senders that are not a ProgrammerJobQueue are ignored without switching mode.
        Dim jobQueue As ProgrammerJobQueue = TryCast(sender, ProgrammerJobQueue)
        If jobQueue IsNot Nothing Then
            ' The mode is switched first so the hex editor is the active view when the buffer is
            ' loaded into it.
            ChangeMode(ProgExpressModeEnum.HexEditor, False)
            UC_HexEditor.ShowBufferInHexEditor(jobQueue)
        End If

    End Sub


    Private Sub CheckBxInternTestCommands()
        ' Delegates wholly to the global programmer settings.
        GlobalProgrammerSettings.CheckBxInternTestAndDebug()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
    End Sub


    Public ReadOnly Property RemoteControl() As BxRemoteControl
        Get
            ' Read-only access to the form's remote-control instance, so callers cannot replace
            ' it.
            Return myRemotControl
        End Get
    End Property


End Class


End Namespace
