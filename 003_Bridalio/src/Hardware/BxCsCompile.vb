' Drives the compilation of a token stream into snippet commands and then lays out RAM for the
' variables. Compile is a loop that reads tokens through GotoNextFreshToken and dispatches
' keywords and specials to their compilers. It tracks brace depth in CurrentNestedLevel, and for
' unhandled tokens it falls back to assignment, compound-operator or call compilers by looking at
' the token after the current one. Statement compilers such as BxCsDoLoop call Compile again for
' their bodies. The nested call returns at the brace that closes the body or, in single-statement
' mode, after one statement. StartCompilation runs Compile over the whole stream and, only without
' error, resolves function call addresses, assigns RAM addresses and then patches those addresses
' into every command.
Namespace Hardware
    Public Class BxCsCompile

        Friend Shared Sub StartCompilation(ByVal CsDs As BxCodeSnippetDataset)

            ' RAM variables get consecutive addresses from &H20 to &H3F, 32 slots in all, with
            ' globals first and then each function's variables in turn; for example, with 30
            ' globals the first function variable gets &H3E.
            Dim Adresse As Byte = &H20
            CsDs.CurrentNestedLevel = 0

            Compile(CsDs)

            If CsDs.CompilerError = BxCsCompilerErrors.None Then
                'check all functions if adresses of Call - Calls are set, if not - try to set or report error
                For Each Func As BxCodeFunction In CsDs.CsFunctions.Values
                    ' A function whose call addresses cannot be filled in records
                    ' MissingFunctionDefinition, but the loop and the address layout below still
                    ' run.
                    If Func.InsertFunctionCallAddresses = False Then CsDs.SetCompilerError(BxCsCompilerErrors.MissingFunctionDefinition)
                Next

                'check global variables and insert Adresses
                For Each Variable As BxCodeVariable In CsDs.CsGlobalVariables.Values
                    If Variable.Type = BxCsVariableType.RAM Then
                        ' The check comes before assignment, so the 33rd RAM variable sees Adresse
                        ' = &H40 and ends with VariableNameSpaceOverflow; variables of other types
                        ' take no slot.
                        If Adresse > &H3F Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.VariableNameSpaceOverflow)
                            Return
                        Else
                            Variable.Address = Adresse
                            Adresse = Adresse + 1
                        End If
                    End If
                Next

                'check function variables and insert Adresses
                For Each Func As BxCodeFunction In CsDs.CsFunctions.Values
                    ' Each function's variables get addresses of their own after the globals, so
                    ' no slot is shared between functions.
                    For Each Variable As BxCodeVariable In Func.FunctionVariables.Values
                        If Variable.Type = BxCsVariableType.RAM Then
                            If Adresse > &H3F Then
                                CsDs.SetCompilerError(BxCsCompilerErrors.VariableNameSpaceOverflow)
                                Return
                            Else
                                Variable.Address = Adresse
                                Adresse = Adresse + 1
                            End If
                        End If
                    Next
                Next


                ' This must follow the address assignment above, because each command looks up the
                ' addresses its variables now hold.
                For Each sc As BxCodesnippetCommand In CsDs.SnippetCommands
                    sc.GetAndInsertVariableAddresses()
                Next

            End If
        End Sub


        ''' <summary>
        ''' Compiles from the current token until the end of the stream, until the brace that closes
        ''' the level at entry, or, with ReturnAfterFirstStatementOrBlock, until a statement ends at
        ''' the entry level. Failures are reported only through CsDs.CompilerError.
        ''' </summary>
        Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset, Optional ByVal ReturnAfterFirstStatementOrBlock As Boolean = False)
            'base = 32 = "{" z.B. main(), do, 33 = if, for...
            Dim EntryNestedLevel As Integer = CsDs.CurrentNestedLevel
            Do Until CsDs.GotoNextFreshToken() = False

                ' Each iteration starts unmarked, so a sub-compiler or a case below must set
                ' TokenCompiled, or the line is reported as unrecognized.
                CsDs.TokenCompiled = False

                Select Case CsDs.Token()
                    Case "uint32", "void" ' Declaration für Deklarationen und Funktionsdefinitionen
                        BxCsDeclaration.Compile(CsDs)
                    Case "if" 'if einleiten if
                        BxCsIfStatement.Compile(CsDs)
                    Case "do" 'do einleiten do
                        BxCsDoLoop.Compile(CsDs)
                    Case "while"
                        BxCsWhile.Compile(CsDs)
                    Case "for"
                        BxCsForLoop.Compile(CsDs)  'for einleiten for
                    Case "return"
                        BxCsReturn.Compile(CsDs)  'Return Command
                    Case "switch"
                        BxCsSwitchCase.Compile(CsDs)
                    ' Returning without consuming leaves the case label as the current token for
                    ' the caller that compiles the switch.
                    Case "case", "default"
                        'Achtung cases nicht abfangen, siehe StatementExpression
                        Return

                        'New in V3.7
                    Case "break"
                        BxCsBreak.Compile(CsDs)
                    Case "continue"
                        BxCsContinue.Compile(CsDs)

                        'Specials-Funktionen
                        'Hier kommen alle Ausbuchstabierten Specials (Kommandosprache) zur Compilierung
                    Case "Wait"
                        BxCsWait.Compile(CsDs)
                    Case "DriveChip"
                        BxCsSpecials.Compile(CsDs)
                    Case "ReadChip"
                        BxCsSpecials.Compile(CsDs)
                    Case "Store"
                        BxCsSpecials.Compile(CsDs)
                    Case "Voltage2"
                        BxCsSpecials.Compile(CsDs)
                    Case "Load"
                        BxCsSpecials.Compile(CsDs)
                    Case "Pin"
                        BxCsSpecials.Compile(CsDs)
                    Case "PinConnect"
                        BxCsPinConnect.Compile(CsDs)
                    Case "PinDriver"
                        BxCsPinDriver.Compile(CsDs)
                    Case "Voltage"
                        BxCsSpecials.Compile(CsDs)
                    Case "Calibrate"
                        BxCsSpecials.Compile(CsDs)
                    Case "IRQ"
                        BxCsSpecials.Compile(CsDs)


                    Case "BXDATAV"
                        BxCsSpecials.Compile(CsDs)
                    Case "BXENA"
                        BxCsSpecials.Compile(CsDs)
                    Case "WaitForSerialTransferFinished"
                        BxCsSpecials.Compile(CsDs)

                    Case "{"
                        CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE) 'Add NOP-Command
                        CsDs.TokenConsumed = 1
                        CsDs.TokenCompiled = True
                        CsDs.CurrentNestedLevel += 1
                    ' A closing brace that ends this call is not consumed here. The caller, e.g.
                    ' BxCsDoLoop, finds it as the current token and consumes it. A nested one is.
                    Case "}"
                        CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)
                        CsDs.CurrentNestedLevel -= 1
                        If CsDs.CurrentNestedLevel <= EntryNestedLevel Then  '{ }-Pair found
                            Return
                        End If
                        CsDs.TokenConsumed = 1
                        CsDs.TokenCompiled = True

                        'New in V3.4
                    Case "#include"
                        CsDs.GetNewSnippetCommand(BxCsCommands.INCLUDESTART, BxCsSpecialCommands.NONE)
                        CsDs.TokenConsumed = 1
                        CsDs.TokenCompiled = True
                    Case "#endinclude"
                        CsDs.GetNewSnippetCommand(BxCsCommands.INCLUDEEND, BxCsSpecialCommands.NONE)
                        CsDs.TokenConsumed = 1
                        CsDs.TokenCompiled = True

                    Case ";" 'endet if, for... Statements, fügte die Zeilen aber in die Codeliste ein
                        CsDs.TokenCompiled = True

                        ' In single-statement mode, a ";" at the entry level ends the call after
                        ' GotoNextFreshToken has moved the stream on to the following token.
                        If ReturnAfterFirstStatementOrBlock = True Then
                            CsDs.GotoNextFreshToken()
                            If EntryNestedLevel = CsDs.CurrentNestedLevel Then Return
                        End If

                        CsDs.TokenConsumed = 1

                    ' Reaching one of these tokens, or GotoNextFreshToken returning False, ends
                    ' the loop; both lead to the unbalanced-brace check below.
                    Case "end", vbNullString ' End of Stream
                        Exit Do 'Endlosschleife verlassen
                End Select

                ' Fallback for lines starting with a name, decided by token 1: "a = 5" goes to
                ' BxCsAllocation, "a += 2" or "a ++" to BxCsCombinate, and "f ( ... )" to
                ' BxCsCall.
                If CsDs.TokenCompiled = False And CsDs.CompilerError = BxCsCompilerErrors.None Then

                    Select Case CsDs.Token(1)

                        Case "=" 'Anweisung gefunden
                            BxCsAllocation.Compile(CsDs) 'Zuweisung = , Allocation

                        Case "+=", "-=", "&=", "|=", "^=", "<<=", ">>=", "++", "--"
                            BxCsCombinate.Compile(CsDs)

                        Case "("
                            BxCsCall.Compile(CsDs, 0, False) 'Kommando, Funktionsaufruf, Summenaufruf
                    End Select

                End If

                ' A "?" left as the current token after the statement marks the row as optional
                ' and is consumed; any other token clears the flag again.
                If CsDs.Token() = "?" Then 'Optionale Code-Zeile erkennen
                    CsDs.CodeRowIsOptional = True
                    CsDs.TokenConsumed = 1
                    CsDs.TokenCompiled = True
                Else
                    CsDs.CodeRowIsOptional = False
                End If

                If CsDs.CompilerError <> BxCsCompilerErrors.None Then Return 'Get out with compiler error

                ' Reaching this point means neither the keyword switch nor the fallback handled
                ' the token.
                If CsDs.TokenCompiled = False Then 'Nicht definierte Todes-Ecke
                    CsDs.SetCompilerError(BxCsCompilerErrors.UnrecognizedCodeLine)
                End If

            Loop

            ' CurrentNestedLevel is an absolute depth, so at the end of the stream any "{" still
            ' open raises MissingClosingBrackets, whichever call level gets here.
            If CsDs.CompilerError = BxCsCompilerErrors.None And CsDs.CurrentNestedLevel > 0 Then 'unterschiedliche Anzahl von { }-Pärchen
                CsDs.SetCompilerError(BxCsCompilerErrors.MissingClosingBrackets)
            End If

        End Sub


    End Class
End Namespace
