Imports System.Collections.ObjectModel

Namespace Hardware
    Public Class BxCsIfStatement
        ''' <summary>
        ''' Compiles an if / else if / else chain. Each compare jumps to the next compare when
        ''' false. Each taken branch that is followed by an "else" ends with a jump to the end of
        ''' the chain.
        ''' </summary>
        Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
            'build collection to store command sequence for jump correction
            Dim CompareCommands As New Collection(Of BxCodesnippetCommand)
            Dim JumpOutCommands As New Collection(Of BxCodesnippetCommand)
            ' -1 means no plain else block was found.
            Dim ElseIfFirstCsAddressBehindNextToExecute As Integer = -1

            'find comparer closing bracket to get comparer command length
            If CsDs.Token(2) = "Pin" Then
                ' Pin form: if ( Pin [ n ] op v ) uses tokens 0 to 8, so 9 tokens are consumed.
                ' Other compares use tokens 0 to 5 and consume 6.
                If CsDs.Token(1) <> "(" Or CsDs.Token(8) <> ")" Then CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError) : Exit Sub
                If CsDs.Token(3) <> "[" Or CsDs.Token(5) <> "]" Then CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError) : Exit Sub
            Else
                If CsDs.Token(1) <> "(" Or CsDs.Token(5) <> ")" Then CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError) : Exit Sub
            End If

            'compile comparer
            Dim CompareCommand As BxCodesnippetCommand
            CompareCommand = BxCsCompareExpression.Compile(CsDs, False)
            If CompareCommand Is Nothing Then Exit Sub
            CompareCommands.Add(CompareCommand) 'make a list for later compare command address change
            Dim IfIsTrue As Boolean 'if expression is true, all other if-else-else expressions will be skipped and compiled setup will be executed
            ' A constant-true compare makes every later else branch unreachable. Those branches
            ' are skipped without emitting code.
            IfIsTrue = CompareCommand.CompareConstantTrue
            CompareCommand.JumpType = BxCsJumpType.If
            CsDs.TokenCompiled = True
            If CsDs.Token(2) = "Pin" Then
                CsDs.TokenConsumed = 9
            Else
                CsDs.TokenConsumed = 6
            End If

            ' A constant-false branch is skipped without compiling its body.
            If Not CompareCommand.CompareConstantFalse Then
                'if block
                BxCsCompile.Compile(CsDs, True)

                'commandblock enclosed by brackets
                If CsDs.Token() = "}" Then
                    CsDs.TokenConsumed = 1 : CsDs.TokenCompiled = True
                    If Not CsDs.GotoNextFreshToken() Then Exit Sub

                End If
            Else
                'skip next command sequence here
                CsDs.SkipNextCommandOrBlock()
            End If

            'checkweather next token is else (may be ignored)
            If CsDs.Token(0) = ";" AndAlso CsDs.Token(1) = "else" Then
                CsDs.TokenConsumed = 1
                CsDs.GotoNextFreshToken()
            End If

            'create jump command here
            If Not CompareCommand.CompareConstantFalse And Not CompareCommand.CompareConstantTrue Then
                If CsDs.Token(0) = "else" Then JumpOutCommands.Add(CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE))
            End If

            If CsDs.Token(0) = "else" Then
                'major loop: check if another else if / else block is present
                While CsDs.Token(0) = "else"
                    'if another comparer command as excluding!
                    If Not IfIsTrue Then
                        CsDs.TokenCompiled = True
                        CsDs.TokenConsumed = 1   'consume else
                        If CsDs.Token(1) = "if" Then
                            'else if block

                            'first find comparer closing bracket to get comparer command length
                            CsDs.GotoNextFreshToken()
                            CompareCommand = BxCsCompareExpression.Compile(CsDs, False)
                            If CompareCommand Is Nothing Then CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError) : Exit Sub
                            CompareCommands.Add(CompareCommand) 'make a list for later compare command address change
                            If CompareCommand.CompareConstantFalse Or IfIsTrue Then
                                'skip next command sequence here
                                CsDs.SkipNextCommandOrBlock()
                            Else
                                'get first constant true in command list
                                If CompareCommand.CompareConstantTrue Then IfIsTrue = True
                                CompareCommand.JumpType = BxCsJumpType.If
                                If CsDs.Token(2) = "Pin" Then
                                    CsDs.TokenConsumed = 9
                                Else
                                    CsDs.TokenConsumed = 6
                                End If
                                BxCsCompile.Compile(CsDs, True)

                                If CsDs.Token() = "}" Then
                                    'commandblock enclosed by brackets
                                    CsDs.TokenConsumed = 1 : CsDs.TokenCompiled = True
                                    If Not CsDs.GotoNextFreshToken() Then Exit Sub

                                End If
                            End If
                            If Not CompareCommand.CompareConstantFalse And Not CompareCommand.CompareConstantTrue Then
                                If CsDs.Token(0) = "else" Then JumpOutCommands.Add(CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE))
                            End If
                        Else
                            'just an else block
                            ElseIfFirstCsAddressBehindNextToExecute = CsDs.SnippetCommands(CsDs.SnippetCommands.Count - 1).GetFirstCsAddressBehind()
                            BxCsCompile.Compile(CsDs, True)
                            If CsDs.Token() = "}" Then
                                'commandblock enclosed by brackets
                                CsDs.TokenConsumed = 1 : CsDs.TokenCompiled = True
                                If Not CsDs.GotoNextFreshToken() Then Exit Sub
                            End If
                        End If


                    Else
                        'skip next command sequence here
                        CsDs.SkipNextCommandOrBlock()
                    End If
                End While

            ElseIf CompareCommand.Command <> BxCsCommands.NONE Then
                'as there is no else clause, do a short circuit if false command is not executed the command after the whole if-else clauses should be executed
                CompareCommand.InsertJumpTarget(CsDs.SnippetCommands(CsDs.SnippetCommands.Count - 1).GetFirstCsAddressBehind())
            End If

            'insert proper jump target, have a control snippet command at the end!
            For PositionCounter As Integer = 0 To CompareCommands.Count - 2
                CompareCommand = CompareCommands(PositionCounter)
                If CompareCommand.Command <> BxCsCommands.NONE Then CompareCommand.InsertJumpTarget(CompareCommands(PositionCounter + 1).csAddress)
            Next

            'and mode the last comparers jump address to the end!
            If CompareCommands.Count > 0 Then
                CompareCommand = CompareCommands(CompareCommands.Count - 1)
                If CompareCommand.Command <> BxCsCommands.NONE Then
                    If ElseIfFirstCsAddressBehindNextToExecute > -1 Then
                        CompareCommand.InsertJumpTarget(ElseIfFirstCsAddressBehindNextToExecute)
                    Else
                        CompareCommand.InsertJumpTarget(CsDs.SnippetCommands(CsDs.SnippetCommands.Count - 1).GetFirstCsAddressBehind())
                    End If
                End If
            End If

            'change all jump targets (jump when testcase is true) that jump outside to the end
            For Each CompareCommand In JumpOutCommands
                CompareCommand.InsertJumpTarget(CsDs.SnippetCommands(CsDs.SnippetCommands.Count - 1).GetFirstCsAddressBehind())
            Next
        End Sub
    End Class
End Namespace
