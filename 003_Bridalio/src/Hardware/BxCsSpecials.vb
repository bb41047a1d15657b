Namespace Hardware
Public Class BxCsSpecials

    ''' <summary>
    ''' Compiles the programmer commands of the snippet language: "Voltage(v);", "Voltage2(v);",
    ''' "Calibrate(n);", "IRQ(n);", "ReadChip(n);" (CTRL with an 8-bit value), "DriveChip();",
    ''' "WaitForSerialTransferFinished();", "BXDATAV;" (CTRL alone), "BXENA(pin);", "Store(var);",
    ''' "Load(var);" and "Pin(pin, level);".
    ''' </summary>
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        Dim Name As String = CsDs.Token()
        Dim Arguments As New List(Of String)
        Dim SemicolonIndex As Integer

        ' Two statement shapes are accepted: "Name;" with no argument list, or "Name(a, b, ...);".
        ' Either way SemicolonIndex ends as the token offset where the semicolon must stand, and
        ' it later becomes TokenConsumed.
        If CsDs.Token(1) = ";" Then
            SemicolonIndex = 1
        ElseIf CsDs.Token(1) = "(" Then
            Dim Index As Integer = 2
            ' Collects every token between the brackets except commas. "Pin(3, 1);" gives
            ' Arguments {"3", "1"}: Index runs from 2 up to the ")" at 5, so SemicolonIndex is 6.
            ' Running out of tokens (Nothing) before ")" is reported as a missing bracket.
            Do While CsDs.Token(Index) <> ")"
                If CsDs.Token(Index) Is Nothing Then CsDs.SetCompilerError(BxCsCompilerErrors.MissingClosingBrackets) : Exit Sub
                If CsDs.Token(Index) <> "," Then Arguments.Add(CsDs.Token(Index))
                Index += 1
            Loop
            SemicolonIndex = Index + 1
        Else
            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Exit Sub
        End If
        If CsDs.Token(SemicolonIndex) <> ";" Then CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon) : Exit Sub

        Dim BxCommand As BxCodesnippetCommand
        Select Case Name
            ' These five commands take exactly one numeric operand from 0 to 255. It becomes the
            ' 8-bit value of a CTRL instruction: "Voltage(50);" emits CTRL with sub command
            ' VOLTAGE (32) and value 50.
            Case "Voltage", "Voltage2", "Calibrate", "IRQ", "ReadChip"
                If Arguments.Count <> 1 OrElse BxCsUtilities.GetOperandType(CsDs, Arguments(0)) <> BxCsOperandType.Number Then
                    CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue) : Exit Sub
                End If
                Dim Value As Long = BxCsUtilities.GetOperandValue(CsDs, Arguments(0))
                If Value < 0 Or Value > 255 Then CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow) : Exit Sub
                Dim Special As BxCsSpecialCommands
                Select Case Name
                    Case "Voltage" : Special = BxCsSpecialCommands.VOLTAGE
                    Case "Voltage2" : Special = BxCsSpecialCommands.VOLTAGE2
                    Case "Calibrate" : Special = BxCsSpecialCommands.CALIBRATE
                    Case "IRQ" : Special = BxCsSpecialCommands.IRQ
                    Case Else : Special = BxCsSpecialCommands.READCHIP
                End Select
                CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, Special).Insert8BitValue(CByte(Value))
            ' These three commands take no arguments and emit only a CTRL with their sub command.
            ' Any other name reaching the inner Case Else here is WaitForSerialTransferFinished.
            Case "DriveChip", "WaitForSerialTransferFinished", "BXDATAV"
                If Arguments.Count <> 0 Then CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue) : Exit Sub
                Select Case Name
                    Case "DriveChip" : CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.DRIVECHIP)
                    Case "BXDATAV" : CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXDATAV)
                    Case Else : CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.WAITSERIAL)
                End Select
            Case "BXENA"
                Dim Pin As Long
                If Arguments.Count <> 1 OrElse BxCsUtilities.GetOperandType(CsDs, Arguments(0)) <> BxCsOperandType.Number Then
                    CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue) : Exit Sub
                End If
                Pin = BxCsUtilities.GetOperandValue(CsDs, Arguments(0))
                ' BXENA accepts pin 0 through 48, while Pin below requires 1 through 48.
                If Pin < 0 Or Pin > 48 Then CsDs.SetCompilerError(BxCsCompilerErrors.PinNumberOverflow) : Exit Sub
                CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.BXENA).InsertPinNumber(CByte(Pin))
            Case "Store", "Load"
                ' The operand must be a variable visible in the current scope. Its entry from
                ' GetVariable becomes register 1 of the STORE or LOAD.
                If Arguments.Count <> 1 OrElse Not CsDs.VariableExistsInScope(Arguments(0)) Then
                    CsDs.SetCompilerError(BxCsCompilerErrors.UnknownIdentifier) : Exit Sub
                End If
                BxCommand = CsDs.GetNewSnippetCommand(If(Name = "Store", BxCsCommands.STORE, BxCsCommands.LOAD), BxCsSpecialCommands.NONE)
                BxCommand.InsertRegister1(CsDs.GetVariable(Arguments(0)))
            Case "Pin"
                If Arguments.Count <> 2 Then CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue) : Exit Sub
                ' The first argument is tried first as a pin name through GetPinNumbers, which can
                ' yield several pins. Only when that gives Nothing is it taken as a single numeric
                ' pin.
                Dim PinNumbers() As Byte = CsDs.GetPinNumbers(Arguments(0))
                If PinNumbers Is Nothing Then
                    If BxCsUtilities.GetOperandType(CsDs, Arguments(0)) <> BxCsOperandType.Number Then CsDs.SetCompilerError(BxCsCompilerErrors.UnknownIdentifier) : Exit Sub
                    Dim Pin As Long = BxCsUtilities.GetOperandValue(CsDs, Arguments(0))
                    If Pin < 1 Or Pin > 48 Then CsDs.SetCompilerError(BxCsCompilerErrors.PinNumberOverflow) : Exit Sub
                    PinNumbers = New Byte() {CByte(Pin)}
                End If
                If BxCsUtilities.GetOperandType(CsDs, Arguments(1)) <> BxCsOperandType.Number Then CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue) : Exit Sub
                Dim Level As Long = BxCsUtilities.GetOperandValue(CsDs, Arguments(1))
                ' Each pin gets its own SETPIN or CLRPIN, and any nonzero level means SETPIN. A
                ' name resolving to pins {4, 5} with level 0 emits two CLRPIN instructions. Every
                ' pin is range-checked, because pins resolved from a name have not been checked
                ' yet.
                For Each PinNumber As Byte In PinNumbers
                    If PinNumber < 1 Or PinNumber > 48 Then CsDs.SetCompilerError(BxCsCompilerErrors.PinNumberOverflow) : Exit Sub
                    BxCommand = CsDs.GetNewSnippetCommand(If(Level <> 0, BxCsCommands.SETPIN, BxCsCommands.CLRPIN), BxCsSpecialCommands.NONE)
                    BxCommand.InsertPinNumber(PinNumber)
                Next
            Case Else
                CsDs.SetCompilerError(BxCsCompilerErrors.UnrecognizedCodeLine)
                Exit Sub
        End Select

        ' Helpers called above, such as GetOperandValue, can also set an error. Only a statement
        ' without one is marked compiled and consumes its tokens.
        If CsDs.CompilerError <> BxCsCompilerErrors.None Then Exit Sub
        CsDs.TokenCompiled = True
        CsDs.TokenConsumed = SemicolonIndex
    End Sub

End Class
End Namespace
