' Compiles 'name[pin] = driver;' or 'name[pin] = driver + pull;' into pin driver control commands.
' GetPinStatus turns tokens 5 and 7 into one status byte, using the CsPinDriver and CsPinPulls
' tables. For a known pin name, Compile emits a data, enable and disable sequence per pin. For a
' variable name, it loads the status into ACC, merges the pin variable into it and issues the
' variable forms of the same control commands. The statement is recorded in
' PinDriverStatementsFound before its pin name is validated.
Namespace Hardware
    Public Class BxCsPinDriver
        ''' <summary>
        ''' Returns the combined status, or -1 when a named value is in neither table; e.g. 'a + b'
        ''' with driver a and pull b gives a Or b, while a lone driver a gives a + PULLNONE.
        ''' </summary>
        Private Shared Function GetPinStatus(ByVal CsDs As BxCodeSnippetDataset) As Integer
            Dim PinStatus As Byte

            Dim HasPullResistorValue As Boolean

            If CsDs.CsPinDriver.ContainsKey(CsDs.Token(5)) Then
                PinStatus = CsDs.CsPinDriver(CsDs.Token(5))
            ElseIf CsDs.CsPinPulls.ContainsKey(CsDs.Token(5)) Then
                PinStatus = CsDs.CsPinPulls(CsDs.Token(5)) : HasPullResistorValue = True
            Else
                Return -1
            End If

            ' A '+' joins a second value, which may again be a driver or a pull, and it is ORed
            ' into the same byte.
            If CsDs.Token(6) = "+" Then
                If CsDs.CsPinDriver.ContainsKey(CsDs.Token(7)) Then
                    PinStatus = PinStatus Or CsDs.CsPinDriver(CsDs.Token(7))
                ElseIf CsDs.CsPinPulls.ContainsKey(CsDs.Token(7)) Then
                    PinStatus = PinStatus Or CsDs.CsPinPulls(CsDs.Token(7)) : HasPullResistorValue = True
                Else
                    Return -1
                End If
            End If

            'if no pull resistor statement, default none value is added
            If Not HasPullResistorValue Then PinStatus = PinStatus + BxCsPinPulls.PULLNONE
            Return PinStatus
        End Function

        ''' <summary>
        ''' Maps pins 1 to 48 to a driver class of 1 or 2; any other number falls through the Select
        ''' and returns 0, the Byte default.
        ''' </summary>
        Friend Shared Function GetPinDriver(ByVal PinNumber As Integer) As Byte
            Select Case PinNumber
                Case 1 To 12 : Return 1 '1.2v cmos
                Case 13 To 36 : Return 2 '3.3v cmos
                Case 37 To 48 : Return 1 'mixed
            End Select
        End Function

        Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
            Dim TokenNumber As Byte
            Dim PinNumbers() As Byte
            Dim BxCommand As BxCodesnippetCommand
            If CsDs.Token(1) <> "[" Or CsDs.Token(3) <> "]" Or CsDs.Token(4) <> "=" Then CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError) : Exit Sub

            'mark PinDriver as already used
            CsDs.PinDriverStatementsFound.Add((CsDs.Token(2)))

            PinNumbers = CsDs.GetPinNumbers(CsDs.Token(2))
            If Not (PinNumbers Is Nothing) Then
                For PinCounter As Integer = 0 To PinNumbers.GetUpperBound(0)
                    ' Per pin the sequence is BXDATA with the status and pin, BXENA with the pin,
                    ' then BXENA with 0.
                    If PinNumbers(PinCounter) < 1 Or PinNumbers(PinCounter) > 48 Then CsDs.SetCompilerError(BxCsCompilerErrors.PinNumberOverflow) : Exit Sub
                    'pin driver code compiler
                    Dim PinStatus As Integer
                    BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXDATA)
                    PinStatus = GetPinStatus(CsDs)
                    ' The 0 to 255 range rejects the -1 that GetPinStatus returns for unknown
                    ' names.
                    If PinStatus < 0 Or PinStatus > 255 Then CsDs.SetCompilerError(BxCsCompilerErrors.UnknownPinDriverState) : Exit Sub
                    BxCommand.Insert8BitValue(PinStatus)
                    BxCommand.InsertPinNumber(PinNumbers(PinCounter))
                    ' Stops if any step so far has set a compiler error.
                    If CsDs.CompilerError <> BxCsCompilerErrors.NoError Then Exit Sub

                    ' TokenNumber is where the ';' must be: Token(8) for 'driver + pull', Token(6)
                    ' otherwise.
                    If CsDs.Token(6) = "+" Then TokenNumber = 8 Else TokenNumber = 6 'add 2 tokens for orred pullup/down value
                    BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXENA)
                    BxCommand.InsertPinNumber(PinNumbers(PinCounter))
                    BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXENA)
                    BxCommand.InsertPinNumber(0) 'next command is dissable write
                Next

            ElseIf CsDs.VariableExistsInScope(CsDs.Token(2)) Then
                Dim PinStatus As Integer

                'variable will be treated as an 8 bit variable
                PinStatus = GetPinStatus(CsDs)
                ' A constant status is loaded into ACC; GetPinStatus is called again for the value
                ' and returns the same result, because the tokens have not moved.
                If PinStatus > -1 AndAlso PinStatus <= 255 Then
                    'move command to set register value
                    BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.MOVD, BxCsSpecialCommands.NONE)
                    BxCommand.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                    BxCommand.Insert32BitDataValue(GetPinStatus(CsDs))
                    If CsDs.Token(6) = "+" Then TokenNumber = 8 Else TokenNumber = 6 'add 2 tokens for orred pullup/down value

                ElseIf CsDs.VariableExistsInScope(CsDs.Token(5)) Then
                    'move command to set register value
                    BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
                    ' Otherwise Token(5) may name a variable holding the status; this form allows
                    ' no '+', so ';' is expected at Token(6).
                    BxCommand.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                    BxCommand.InsertRegister2(CsDs.GetVariable(CsDs.Token(5)))
                    TokenNumber = 6
                Else
                    CsDs.SetCompilerError(BxCsCompilerErrors.UnknownPinDriverState)
                    Exit Sub
                End If

                'set pin driver data value select via 8 bit shift
                BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.SL, BxCsSpecialCommands.NONE)
                ' As in the pin connect compiler, ACC is shifted by 8 and the pin variable is
                ' merged in with ORLR, so ACC carries both status and pin for the variable control
                ' commands.
                BxCommand.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                BxCommand.Insert8BitValue(8)

                BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.ORLR, BxCsSpecialCommands.NONE)
                BxCommand.InsertRegister1(CsDs.GetVariable(BxCsRegister.ACC.ToString))
                BxCommand.InsertRegister2(CsDs.GetVariable(CsDs.Token(2)))

                'issue control codes
                BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXDATAV)
                BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXENAV)
                BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXENA)
                BxCommand.InsertPinNumber(0) 'insert disable pin driver command

            ElseIf CsDs.CodeRowIsOptional Then
                ' An unknown name in an optional row emits no code, but TokenNumber is still set
                ' so the statement gets consumed.
                If CsDs.Token(6) = "+" Then TokenNumber = 8 Else TokenNumber = 6 'add 2 tokens for orred pullup/down value
            Else
                CsDs.SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
                Exit Sub
            End If

            ' Consumes the tokens up to the ';' without including it.
            If CsDs.Token(TokenNumber) <> ";" Then CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon) : Exit Sub
            CsDs.TokenCompiled = True
            CsDs.TokenConsumed = TokenNumber
        End Sub
    End Class
End Namespace
