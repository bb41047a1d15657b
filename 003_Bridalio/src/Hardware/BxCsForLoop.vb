' Compiles a C-style for statement into snippet commands in this order: init code, one test
' command, the body, the increment code, and a JUMP back to the test. The init part and the body
' go through BxCsCompile.Compile. The increment tokens are skipped on the first pass and compiled
' later by rewinding TokenPosition, so their code lands after the body. The test command's jump
' target, and those of the break and continue commands gathered through LoopBreakAndContinueList,
' are patched only once the closing JUMP exists, because those addresses are unknown before that.
Namespace Hardware
    Public Class BxCsForLoop
        Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
            If CsDs.Token(1) <> "(" Then CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError) : Exit Sub
            ' Consumes the leading token and '(' so the init statement starts at Token(0).
            CsDs.TokenCompiled = True : CsDs.TokenConsumed = 2

            'compile "initialize position"
            BxCsCompile.Compile(CsDs, True)

            'first semicolon
            If CsDs.Token(0) = ";" Then
                CsDs.TokenCompiled = True : CsDs.TokenConsumed = 1
                If Not CsDs.GotoNextFreshToken() Then CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError) : Exit Sub
            End If

            'second, compile termination code
            'variable
            Dim BxCommand As BxCodesnippetCommand
            ' The condition must be exactly three tokens, operand operator operand; a left operand
            ' that is not a variable in scope is treated as a pin name.
            If CsDs.VariableExistsInScope(CsDs.Token(0)) Then
                If CsDs.VariableExistsInScope(CsDs.Token(2)) Then
                    'variable compared with variable
                    Select Case CsDs.Token(1)
                        Case "=="
                            ' Each operator maps to the opposite-named command (== to a ...NE...
                            ' one) because this command's jump target is later set to the first
                            ' address after the loop.
                            BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CMPJNER, BxCsSpecialCommands.NONE)
                        Case "!="
                            BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CMPJER, BxCsSpecialCommands.NONE)
                        Case Else : CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError) : Exit Sub
                    End Select
                    BxCommand.InsertRegister1(CsDs.GetVariable(CsDs.Token(0)))
                    BxCommand.InsertRegister2(CsDs.GetVariable(CsDs.Token(2)))
                Else
                    'variable compared with const
                    Select Case CsDs.Token(1)
                        Case "=="
                            BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CMPJNE, BxCsSpecialCommands.NONE)
                        Case "!="
                            BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CMPJE, BxCsSpecialCommands.NONE)
                        Case Else : CsDs.SetCompilerError(BxCsCompilerErrors.UnknownOperator) : Exit Sub
                    End Select

                    If CsDs.VariableExistsInScope(CsDs.Token(0)) Then
                        BxCommand.InsertRegister1(CsDs.GetVariable(CsDs.Token(0)))
                        ' When the right operand is not a variable in scope, its token text is
                        ' converted to a number constant.
                        BxCommand.Insert32BitDataValue(Bridalio.Shared.Number.ConvertToNumberFromHexOrDec(CsDs.Token(2)))
                    Else
                        CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
                        Exit Sub
                    End If
                End If
            Else
                '#Pin
                Dim PinNumbers() As Byte
                ' Only == and != against the literals 1 and 0 are accepted; as with variables, the
                ' emitted pin jump is the opposite of the written condition, e.g. 'p == 1' gives
                ' JPLOW.
                If CsDs.Token(1) = "==" And CsDs.Token(2) = "1" Then
                    'raised
                    BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JPLOW, BxCsSpecialCommands.NONE)
                ElseIf CsDs.Token(1) = "==" And CsDs.Token(2) = "0" Then
                    'left
                    BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JPHIGH, BxCsSpecialCommands.NONE)
                ElseIf CsDs.Token(1) = "!=" And CsDs.Token(2) = "1" Then
                    'not raised
                    BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JPHIGH, BxCsSpecialCommands.NONE)
                ElseIf CsDs.Token(1) = "!=" And CsDs.Token(2) = "0" Then
                    'not left
                    BxCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JPLOW, BxCsSpecialCommands.NONE)
                Else
                    CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
                    Exit Sub
                End If

                'pin number lookup
                PinNumbers = CsDs.GetPinNumbers(CsDs.Token(0))
                If Not (PinNumbers Is Nothing) Then
                    ' GetUpperBound(0) > 0 means the name maps to more than one pin, which a
                    ' single test command cannot check.
                    If PinNumbers.GetUpperBound(0) > 0 Then CsDs.SetCompilerError(BxCsCompilerErrors.ComparingMultipleUsedPinNamesNotAllowed) : Exit Sub
                    BxCommand.InsertPinNumber(PinNumbers(0))
                Else
                    CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
                    Exit Sub
                End If

            End If
            BxCommand.JumpType = BxCsJumpType.For

            'third, compile "next position code"
            'search for matching closing bracket and store position
            Dim PosAfterTermination As Integer
            ' Token(0) is still the condition's first token, so after a three-token condition and
            ' ';' the increment starts 4 tokens on; in 'i != 10 ; i ++ )' the increment's 'i' is
            ' at +4.
            PosAfterTermination = CsDs.TokenPosition + 4
            Dim BracketCounter As Integer
            ' BracketCounter starts at 0; the scan stops at the first ')' after the condition, and
            ' a Nothing token means the input ended first.
            While CsDs.Token(BracketCounter) IsNot Nothing AndAlso CsDs.Token(BracketCounter) <> ")" : BracketCounter += 1 : End While
            If CsDs.Token(BracketCounter) Is Nothing Then CsDs.SetCompilerError(BxCsCompilerErrors.MissingClosingBrackets) : Exit Sub
            ' Consumes the condition, ';', the increment and ')' at once; in the example above ')'
            ' is Token(6), so 7 tokens are consumed and the increment stays uncompiled for now.
            CsDs.TokenConsumed = BracketCounter + 1

            'compile fourth, loop body
            Dim BreakAndContinueCollection As New BxCodeSnippetCommandCollection
            ' The collection is registered while the body is compiled and removed again at the
            ' end, after its break and continue commands are patched.
            CsDs.LoopBreakAndContinueList.Add(BreakAndContinueCollection)
            BxCsCompile.Compile(CsDs, True)

            'single command enclosed with brackets
            If CsDs.Token() = "}" Then
                CsDs.TokenConsumed = 1 : CsDs.TokenCompiled = True
                If Not CsDs.GotoNextFreshToken() Then Exit Sub
            End If

            'fifth, compile "next position code"
            Dim OldTokenPosition As Integer
            ' The current position is saved so compilation can resume behind the body once the
            ' increment code has been emitted.
            OldTokenPosition = CsDs.TokenPosition
            CsDs.TokenPosition = PosAfterTermination
            'get position for later for continue commands
            Dim FirstCsAddressBehindNextToExecute As Integer
            ' The address just behind the last emitted command, i.e. behind the body, is where the
            ' increment code will begin, which is the target for continue.
            FirstCsAddressBehindNextToExecute = CsDs.SnippetCommands(CsDs.SnippetCommands.Count - 1).GetFirstCsAddressBehind

            ' Token(1) of the increment is its operator: compound assignments and ++/-- go to
            ' BxCsCombinate, anything else to BxCsAllocation.
            Select Case CsDs.Token(1)
                Case "+=", "-=", "&=", "|=", "^=", "<<=", ">>=", "++", "--"
                    'compile combination (would normally be done by opcode "compile for sake of compiler speed"
                    BxCsCombinate.Compile(CsDs)
                Case Else
                    BxCsAllocation.Compile(CsDs)
            End Select
            ' TokenConsumed is reset so the restored position is not advanced by the increment's
            ' own consumption.
            CsDs.TokenPosition = OldTokenPosition : CsDs.TokenConsumed = 0

            'add skip after termination jmp command
            Dim SkipAfterTests As BxCodesnippetCommand
            ' The closing JUMP goes back to the test command, so every iteration re-evaluates the
            ' condition.
            SkipAfterTests = CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)
            SkipAfterTests.InsertJumpTarget(BxCommand.csAddress)

            'insert proper jump target
            BxCommand.InsertJumpTarget(SkipAfterTests.GetFirstCsAddressBehind())

            'and in all break commands/jump commands of the loopbody too
            For Each command As BxCodesnippetCommand In BreakAndContinueCollection.BreakCollection
                ' Break, like a failing test, lands behind the closing JUMP, which is the first
                ' address after the loop.
                command.InsertJumpTarget(SkipAfterTests.GetFirstCsAddressBehind)
            Next

            'change all jump targets of continue commands to where the third part "next position" is written to the commandlist!
            For Each command As BxCodesnippetCommand In BreakAndContinueCollection.ContinueCollection
                command.InsertJumpTarget(FirstCsAddressBehindNextToExecute)
            Next

            CsDs.LoopBreakAndContinueList.Remove(BreakAndContinueCollection)
            CsDs.TokenCompiled = True
        End Sub
    End Class
End Namespace
