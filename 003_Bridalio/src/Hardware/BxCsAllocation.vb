Namespace Hardware
''' <summary>
''' This class holds the methods which are called if an allocation token is found
''' </summary>
Public Class BxCsAllocation

    ''' <summary>
    ''' Token 0 is either a declared variable, handed to the ALU from the operator token 1, or a pin
    ''' name assigned "1", "0" or "Z".
    ''' </summary>
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        ' Three different situations
        ' 1. Declaration, how is the first token marked with the object parameter
        If CsDs.VariableExistsInScope(CsDs.Token()) = True Then ' Already declared. If yes, it's an allocation of a variable
            CsDs.TokenConsumed = BxCsALU.Compile(CsDs, 1, CsDs.GetVariable(CsDs.Token(0)))
            CsDs.TokenCompiled = True
            Exit Sub
        Else ' No allocation of variable, but a set of pin(s)
            ' Structure is PIN = "1|0|Z";
            If CsDs.Token(3) <> ";" Then
                CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
                Exit Sub
            End If

            ' A pin name can stand for several pins; one command is emitted per pin, all with the
            ' same value.
            Dim PinNumbers() As Byte = CsDs.GetPinNumbers(CsDs.Token(0))
            If PinNumbers IsNot Nothing Then ' pin name exists
                ' Check if value to set is "0", "1" or "Z"
                Dim Counter As Integer
                Dim WorkingCommand As BxCodesnippetCommand
                ' An empty pin array emits nothing and skips the value check below.
                For Counter = 0 To PinNumbers.GetUpperBound(0)
                    Select Case CsDs.Token(2)
                        Case "1"
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.SETPIN, BxCsSpecialCommands.NONE)
                            WorkingCommand.Insert8BitValue(1)
                        Case "0"
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.SETPIN, BxCsSpecialCommands.NONE)
                            WorkingCommand.Insert8BitValue(0)
                        Case "Z"
                            ' "Z" uses CLRPIN with no value byte to leave the pin floating.
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CLRPIN, BxCsSpecialCommands.NONE)
                        Case Else
                            ' The value token is the same for every pin, so an invalid value fails
                            ' on the first pin before any command is created.
                            CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
                            Exit Sub
                    End Select
                    WorkingCommand.InsertPinNumber(PinNumbers(Counter))
                Next
            Else ' PinName doesn't exist, so there are two possibilites
                ' Bridge function where pins are renamed at runtime
                ' Else Syntaxerror!
                If CsDs.CodeRowIsOptional = False Then
                    ' Optional rows with an unknown pin name compile to nothing but still consume
                    ' their tokens.
                    CsDs.SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
                    Exit Sub
                End If
            End If

            CsDs.TokenCompiled = True
            ' Position 3 is the ";".
            CsDs.TokenConsumed = 3
        End If
    End Sub
End Class
End Namespace
