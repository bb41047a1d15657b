' Compiles 'name[pin] = state;' into pin connect control commands. A known pin name yields one
' CTRL PINCON command per pin, carrying the state value from CsPinConnects. A variable name
' instead builds a value in ACC from the state and the variable, then issues a single CTRL PINCONV
' with no operands. An unknown name in an optional code row emits nothing, but the statement is
' still consumed.
Namespace Hardware
    Public Class BxCsPinConnect
        Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
            Dim PinNumbers() As Byte
            Dim BxCommand As BxCodesnippetCommand

            'check syntax
            If CsDs.Token(1) <> "[" Or CsDs.Token(3) <> "]" Or CsDs.Token(4) <> "=" Then CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError) : Exit Sub
            If CsDs.Token(6) <> ";" Then CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon) : Exit Sub

            'pin number lookup
            PinNumbers = CsDs.GetPinNumbers(CsDs.Token(2))
            If Not (PinNumbers Is Nothing) Then
                For PinCounter As Integer = 0 To PinNumbers.GetUpperBound(0)
                    ' Every pin of the name must lie in 1 to 48; the state is looked up inside the
                    ' loop, so it is checked once per pin.
                    If PinNumbers(PinCounter) < 1 Or PinNumbers(PinCounter) > 48 Then CsDs.SetCompilerError(BxCsCompilerErrors.PinNumberOverflow) : Exit Sub

                    'check pin driver
                    If Not CsDs.CsPinConnects.ContainsKey(CsDs.Token(5)) Then CsDs.SetCompilerError(BxCsCompilerErrors.UnknownPinConnectState) : Exit Sub

                    'generate new statement
                    BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.PINCON)
                    BxCommand.Insert8BitValue(CsDs.CsPinConnects(CsDs.Token(5)))
                    BxCommand.InsertPinNumber(PinNumbers(PinCounter))
                Next
            ElseIf CsDs.VariableExistsInScope(CsDs.Token(2)) Then
                'variable will be treated as an 8 bit variable
                If CsDs.CsPinConnects.ContainsKey(CsDs.Token(5)) Then
                    'move command to set register value
                    BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.MOVD, BxCsSpecialCommands.NONE)
                    ' The state, taken either as a constant from CsPinConnects or from another
                    ' variable, is placed in ACC first.
                    BxCommand.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                    BxCommand.Insert32BitDataValue(CsDs.CsPinConnects(CsDs.Token(5)))
                ElseIf CsDs.VariableExistsInScope(CsDs.Token(5)) Then
                    'move command to set register value
                    BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
                    BxCommand.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                    BxCommand.InsertRegister2(CsDs.GetVariable(CsDs.Token(5)))
                Else
                    CsDs.SetCompilerError(BxCsCompilerErrors.UnknownPinConnectState)
                    Exit Sub
                End If

                'select pinconnect data via 8 bit shift
                BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.SL, BxCsSpecialCommands.NONE)
                ' ACC is shifted by 8 bits and ORLR merges the pin variable into it, so the state
                ' sits above the low byte; e.g. a state value of 2 becomes 512 before the merge.
                BxCommand.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                BxCommand.Insert8BitValue(8)

                BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.ORLR, BxCsSpecialCommands.NONE)
                BxCommand.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                BxCommand.InsertRegister2(CsDs.GetVariable(CsDs.Token(2)))

                ' PINCONV receives no operands; it follows the code that leaves the combined value
                ' in ACC.
                BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.PINCONV)

            ElseIf Not CsDs.CodeRowIsOptional Then
                CsDs.SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
                Exit Sub
            End If

            CsDs.TokenCompiled = True
            ' Token(6) was checked to be ';' but is not consumed: TokenConsumed 6 covers tokens 0
            ' to 5.
            CsDs.TokenConsumed = 6
        End Sub
    End Class
End Namespace
