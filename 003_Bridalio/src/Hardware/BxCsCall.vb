Namespace Hardware
''' <summary>
''' Compiles a call "name(p1, p2, ...)" into parameter copies followed by a CALL command. Every
''' error path returns 0, so callers must check CsDs.CompilerError rather than the result.
''' </summary>
Public Class BxCsCall
    ''' <summary>
    ''' Compile a function call
    ''' </summary>
    ''' <param name="CsDs">Reference to the code snippet dataset</param>
    ''' <param name="TokenPosition">The position of the function name token WITHIN the currently defined Token-Array. Otherwise the Method doesn't work.</param>
    ''' <param name="ReturnValueRequired">True if the return value of the function is needed with ALU-operations</param>
    ''' <returns>The number of tokens included by this call. Call has to change position add TokenPosition result-1</returns>
    Friend Shared Function Compile(ByVal CsDs As BxCodeSnippetDataset, ByVal TokenPosition As Integer, ByVal ReturnValueRequired As Boolean) As Integer
        'First check if there is a function with the defined name
        If CsDs.CsFunctions.ContainsKey(CsDs.Token(TokenPosition)) = False Then
            'Not found. Cannot compile this call
            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
        Else
            Dim CodeFunction As BxCodeFunction = CsDs.CsFunctions.Item(CsDs.Token(TokenPosition))
            'Generate a register access to the function variable if a return value is required AND the Function returns a value. Otherwise declare an error.
            If ReturnValueRequired = True AndAlso CodeFunction.WithReturnValue = False Then
                CsDs.SetCompilerError(BxCsCompilerErrors.VoidFunctionWithoutReturnValue)
            Else
                Dim ParameterCounter As Integer = 0
                Dim FunctionVariable As BxCodeVariable
                Dim ParameterOperandType As BxCsOperandType
                Dim NewSnippetCommand As BxCodesnippetCommand

                ' The token after the name is assumed to be "(" and is skipped without being
                ' checked.
                TokenPosition += 2 ' Jump over the name and the bracket to the first parameter

                'verify if there are parameters to set
                For Each FunctionVariable In CodeFunction.ParameterList
                    ' Each parameter is a single token, except a nested call, which spans several
                    ' tokens.
                    ParameterOperandType = BxCsUtilities.GetOperandType(CsDs, CsDs.Token(TokenPosition))
                    Select Case ParameterOperandType
                        Case BxCsOperandType.Variable
                            NewSnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
                            ' Parameters are passed by writing into the function's own parameter
                            ' variables, in ParameterList order.
                            NewSnippetCommand.InsertRegister1(FunctionVariable)
                            NewSnippetCommand.InsertRegister2(CsDs.GetVariable(CsDs.Token(TokenPosition)))
                        Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                            Dim ParameterValue As Int64 = BxCsUtilities.GetOperandValue(CsDs, CsDs.Token(TokenPosition))
                            NewSnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.MOVD, BxCsSpecialCommands.NONE)
                            NewSnippetCommand.InsertRegister1(FunctionVariable)
                            NewSnippetCommand.Insert32BitDataValue(ParameterValue)
                        Case BxCsOperandType.Function
                            'First compile this function
                            Dim PositionBehindCall As Integer = Compile(CsDs, TokenPosition, True)
                            If CsDs.CompilerError <> 0 Then 'Leave function if an error occurred
                                Exit Function
                            Else
                                ' The nested CALL is emitted before this copy, so its result is
                                ' taken from the shared working register before the next parameter
                                ' is compiled.
                                NewSnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
                                NewSnippetCommand.InsertRegister1(FunctionVariable)
                                NewSnippetCommand.InsertRegister2(CsDs.GetVariable("CompilerWorkingRegister"))
                                'Skip all tokens which are consumed by the new function call
                                TokenPosition = PositionBehindCall - 1
                            End If
                        Case Else   'Call was bad...
                            CsDs.SetCompilerError(BxCsCompilerErrors.FunctionParameterExpected)
                            Exit Function
                    End Select
                    ' Every parameter but the last must be followed by ","; the last one must be
                    ' followed by ")".
                    If ParameterCounter < CodeFunction.ParameterList.Count - 1 Then
                        If CsDs.Token(TokenPosition + 1) <> "," Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.FunctionParameterExpected)
                            Exit Function
                        End If
                        TokenPosition += 2 'Jump to next parameter
                    Else
                        If CsDs.Token(TokenPosition + 1) <> ")" Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.MissingClosingBrackets)
                            Exit Function
                        End If
                    End If
                    ParameterCounter += 1
                Next
                'Jump to the next token
                If CodeFunction.ParameterList.Count = 0 Then
                    ' With no parameters the position is still on ")", so one step lands past it.
                    TokenPosition += 1
                Else
                    ' The position is on the last parameter; two steps skip it and ")". For "f(a,
                    ' b)" starting at 0 the result is 6, which equals the token count only when
                    ' the call starts at 0.
                    TokenPosition += 2
                End If

                'Insert call command for this registered function
                NewSnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CALL, BxCsSpecialCommands.NONE)
                'Insert command with placeholder values. The actual value isn't known yet and has to be resolved later!
                CodeFunction.AddFunctionCallCommand(NewSnippetCommand)

                CsDs.TokenCompiled = True

                ' TokenConsumed holds the same absolute position that is returned.
                CsDs.TokenConsumed = TokenPosition

                Return TokenPosition
            End If
        End If
    End Function
End Class
End Namespace
