' Compiles a "do { ... } while (condition);" loop into a start marker, the body and one backward
' conditional jump. A break/continue collection is pushed on CsDs.LoopBreakAndContinueList before
' the body is compiled through BxCsCompile.Compile, and it is removed once the loop is finished.
' After the condition is compiled, the commands gathered there get their targets: breaks the
' address right behind the condition command, and continues the condition command itself. The
' condition goes through BxCsCompareExpression in jump-if-true mode, so the jump returns to the
' start while the condition holds. The form "while(++AddressPins != AddressICJANE);" is compiled
' to a single ICJANE command instead.
Namespace Hardware
    Public Class BxCsDoLoop

#Region "       Compile-Subs"
        Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
            Dim SnippetCommand As BxCodesnippetCommand
            Dim JumptCommand As BxCodesnippetCommand
            Dim Adresse As Integer

            ' This NONE command marks the loop start, and its csAddress is the back-jump target.
            SnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)

            SnippetCommand.JumpType = BxCsJumpType.DoWhile
            Dim StartAdresse As Integer = SnippetCommand.csAddress
            If CsDs.Token(1) <> "{" Then
                CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                Return
            Else
                ' The "{" gets its own NOP and is consumed here without raising
                ' CurrentNestedLevel, so the body's "}" drops the level below the entry level and
                ' ends the nested Compile call.
                CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)
                CsDs.TokenCompiled = True
                CsDs.TokenConsumed = 1
                Dim myLoopBreakAndContinueList As New BxCodeSnippetCommandCollection
                CsDs.LoopBreakAndContinueList.Add(myLoopBreakAndContinueList)

                BxCsCompile.Compile(CsDs, True)
                If CsDs.CompilerError = BxCsCompilerErrors.None Then 'Mögliche Fehler kommen vom Compile (StatementExpresion)
                    ' The "}" left unconsumed by Compile is consumed here; if the stream ends
                    ' right after it, no while part follows and the method returns.
                    If CsDs.Token = "}" Then
                        CsDs.TokenConsumed = 1
                        CsDs.TokenCompiled = True
                        If CsDs.GotoNextFreshToken = False Then Exit Sub
                    End If

                    ' Sonderfall while(++AddressPins != AddressICJANE);
                    If CsDs.Token(0) = "while" And CsDs.Token(1) = "(" And CsDs.Token(2) = "++" Then
                        If CsDs.Token(3) = BxCsRegister.AddressPins.ToString() Then
                            If CsDs.Token(4) <> "!=" Then
                                CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                                Return
                            End If
                            If CsDs.Token(5) <> "AddressICJANE" Then
                                MsgBox("Beim 'while(++...' AddressICJANE verwenden! ", MsgBoxStyle.OkOnly)
                            End If
                            If CsDs.Token(6) <> ")" Then
                                CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                                Return
                            End If
                            If CsDs.Token(7) <> ";" Then
                                CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
                                Return
                            End If
                            SnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.ICJANE, BxCsSpecialCommands.NONE)
                            Adresse = SnippetCommand.csAddress
                            CsDs.TokenCompiled = True
                            CsDs.TokenConsumed = 7
                        End If
                    End If

                    If SnippetCommand.Command <> BxCsCommands.ICJANE Then
                        If CsDs.Token(0) <> "while" Or CsDs.Token(1) <> "(" Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                            Return
                        End If

                        ' The position of ")" tells the condition form: token 3 for one operand,
                        ' token 5 for "a == b" and token 6 for "a ++ != 5". A missing ";" is
                        ' recorded, but the condition is still compiled.
                        If CsDs.Token(3) = ")" And CsDs.Token(4) <> ";" Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
                        ElseIf CsDs.Token(5) = ")" And CsDs.Token(6) <> ";" Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
                        ElseIf CsDs.Token(6) = ")" And CsDs.Token(7) <> ";" Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
                        End If

                        ' Standart Command
                        SnippetCommand = BxCsCompareExpression.Compile(CsDs, True)
                        If SnippetCommand Is Nothing Then Exit Sub
                        ' Continue statements jump to this address, so the condition is evaluated
                        ' again.
                        Adresse = SnippetCommand.csAddress

                        ' TokenConsumed is set to the index of the ";" in each form: 4 for
                        ' "while(x);", 6 for "while(a==b);" and 7 for "while(a++!=b);".
                        If CsDs.Token(3) = ")" Then
                            CsDs.TokenConsumed = 4
                        ElseIf CsDs.Token(3) = "++" Or CsDs.Token(3) = "--" Then
                            CsDs.TokenConsumed = 7
                        Else
                            CsDs.TokenConsumed = 6
                        End If
                    End If

                    ' A NONE result, as for "while(false);", gets no target and the loop simply
                    ' falls through; any real jump goes back to StartAdresse.
                    If SnippetCommand.Command <> BxCsCommands.NONE Then
                        SnippetCommand.JumpType = BxCsJumpType.DoWhile
                        SnippetCommand.InsertJumpTarget(StartAdresse)
                    End If

                    ' Breaks land on the first address after the condition command, that is, just
                    ' behind the loop.
                    For Each JumptCommand In myLoopBreakAndContinueList.BreakCollection
                        JumptCommand.InsertJumpTarget(SnippetCommand.GetFirstCsAddressBehind)
                    Next

                    For Each JumptCommand In myLoopBreakAndContinueList.ContinueCollection
                        JumptCommand.InsertJumpTarget(Adresse)
                    Next

                    CsDs.LoopBreakAndContinueList.Remove(myLoopBreakAndContinueList)
                    CsDs.TokenCompiled = True
                End If
            End If
        End Sub
#End Region

    End Class
End Namespace
