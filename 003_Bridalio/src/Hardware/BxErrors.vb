' Defines the exceptions the hardware layer throws, each nested in BxErrors and derived from
' Exception. Every constructor takes its message from Localizer.StringProvider.Strings when the
' exception is created, so the text follows the language active at that moment. Most constructors
' take no arguments; two pass their arguments to String.Format to fill placeholders in the
' localized template. Several classes share a message, so callers tell these failures apart by
' exception type rather than by text.
Namespace Hardware
    Public Class BxErrors
        Public Class ProgrammerDoesntSupportChipVariant
            Inherits Exception

            ''' <summary>
            ''' ProgrammerName becomes format argument 0 and ChipVariantName argument 1, so each
            ''' translated template must refer to them by those indices; a template that cites index
            ''' 2 would make String.Format throw a FormatException while the exception is being
            ''' built.
            ''' </summary>
            Sub New(ProgrammerName As String, ChipVariantName As String)
                MyBase.New(String.Format(Localizer.StringProvider.Strings.Programmer.ProgrammerDoesntSupportChip, ProgrammerName, ChipVariantName))
            End Sub
        End Class

        Public Class ChipDoesntSupportThisMethod
            Inherits Exception

            ''' <summary>
            ''' MethodName is the only format argument, so the localized template can refer to index
            ''' 0 alone.
            ''' </summary>
            Sub New(MethodName As String)
                MyBase.New(String.Format(Localizer.StringProvider.Strings.Chip.Methods.ChipDoesntSupportMethod, MethodName))
            End Sub
        End Class

        Public Class ProgrammerDisconnected
            Inherits Exception

            Sub New()
                MyBase.New(Localizer.StringProvider.Strings.Programmer.ProgrammerDisconnected)
            End Sub
        End Class

        Public Class NoValidChipWorkData
            Inherits Exception

            Sub New()
                MyBase.New(Localizer.StringProvider.Strings.Chip.Process.PleaseChooseAChip)
            End Sub
        End Class

        ''' <summary>
        ''' Uses the same message as NoValidChipWorkData, so only the exception type shows a catch
        ''' block which of the two conditions failed.
        ''' </summary>
        Public Class NoChipSelected
            Inherits Exception

            Sub New()
                MyBase.New(Localizer.StringProvider.Strings.Chip.Process.PleaseChooseAChip)
            End Sub
        End Class

        Public Class NoProgrammerSelected
            Inherits Exception

            Sub New()
                MyBase.New(Localizer.StringProvider.Strings.Programmer.PleaseChooseAConnectedProgrammer)
            End Sub
        End Class

        Public Class NoLoadFileName
            Inherits Exception

            Sub New()
                MyBase.New(Localizer.StringProvider.Strings.Files.Messages.PleaseChooseAnExistingFile)
            End Sub
        End Class

        Public Class NoSaveFileName
            Inherits Exception

            Sub New()
                MyBase.New(Localizer.StringProvider.Strings.Files.Messages.PleaseEnterAFilename)
            End Sub
        End Class

        Public Class InvalidProcessStep
            Inherits Exception

            Sub New()
                MyBase.new(String.Format(Localizer.StringProvider.Strings.Chip.Process.InvalidProcessStep))
            End Sub
        End Class

        Public Class ChipMethodNotRecognized
            Inherits Exception

            Sub New()
                MyBase.new(Localizer.StringProvider.Strings.Database.ChipDatabaseError)
            End Sub
        End Class

        Public Class ChipDataNotOk
            Inherits Exception

            Sub New()
                MyBase.new(Localizer.StringProvider.Strings.Database.ChipDatabaseErrorSettings)
            End Sub
        End Class

        Public Class UcpDoesntSupportThisFunction
            Inherits Exception

            Sub New()
                MyBase.New(Localizer.StringProvider.Strings.Programmer.UcpDoesntSupportThisFunction)
            End Sub
        End Class

        ''' <summary>
        ''' The three ProgrammerBx bulk exceptions separate a wrong byte count on send, a failed
        ''' send and a failed read, and each one carries its own localized USB message.
        ''' </summary>
        Public Class ProgrammerBxSendBulkByteCountIncorrect
            Inherits Exception

            Sub New()
                MyBase.New(Localizer.StringProvider.Strings.Programmer.UsbCommErrorSendBytes)
            End Sub
        End Class

        Public Class ProgrammerBxSendBulkCommunicationError
            Inherits Exception

            Sub New()
                MyBase.New(Localizer.StringProvider.Strings.Programmer.UsbCommErrorSendFailed)
            End Sub
        End Class

        Public Class ProgrammerBxGetBulkCommunicationError
            Inherits Exception

            Sub New()
                MyBase.New(Localizer.StringProvider.Strings.Programmer.UsbCommErrorGetFailed)
            End Sub
        End Class
        Public Class ProgrammerBxProgrammerSendUnexpectedAnswer
            Inherits Exception

            Sub New()
                ' Joins the unexpected-answer text and the advice to disconnect the device with
                ' one space, so the user sees both localized sentences in one message.
                MyBase.New(Localizer.StringProvider.Strings.Programmer.UsbCommErrorUnexpectedAnswer & " " & Localizer.StringProvider.Strings.Programmer.DisconnectDeviceAfterError)
            End Sub
        End Class
    End Class
End Namespace
