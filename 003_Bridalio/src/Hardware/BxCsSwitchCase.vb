Namespace Hardware
Public Class BxCsSwitchCase

    ''' <summary>
    ''' Compiles "switch ( variable ) { case value: ... default: ... }". Each case emits a CMPJNE
    ''' of the variable against its value that jumps to the next case; a body falls through into
    ''' the next body unless it ends in break, which jumps behind the switch.
    ''' </summary>
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        If CsDs.Token(1) <> "(" Or CsDs.Token(3) <> ")" Or CsDs.Token(4) <> "{" Then
            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Exit Sub
        End If
        If Not CsDs.VariableExistsInScope(CsDs.Token(2)) Then
            CsDs.SetCompilerError(BxCsCompilerErrors.UnknownIdentifier)
            Exit Sub
        End If
        Dim SwitchVariable As BxCodeVariable = CsDs.GetVariable(CsDs.Token(2))

        ' The opening brace counts like one of BxCsCompile's, so the closing brace ends the bodies.
        CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)
        CsDs.CurrentNestedLevel += 1
        Dim SwitchLevel As Integer = CsDs.CurrentNestedLevel
        CsDs.TokenConsumed = 5
        CsDs.TokenCompiled = True

        Dim SwitchBreaks As New BxCodeSnippetCommandCollection
        CsDs.LoopBreakAndContinueList.Add(SwitchBreaks)

        Dim PendingCompare As BxCodesnippetCommand = Nothing
        Dim FallThrough As BxCodesnippetCommand = Nothing
        Dim DefaultFound As Boolean

        Do
            If CsDs.GotoNextFreshToken() = False Then
                CsDs.SetCompilerError(BxCsCompilerErrors.MissingClosingBrackets)
                Exit Do
            End If
            Select Case CsDs.Token()
                Case "case", "default"
                    Dim IsDefault As Boolean = (CsDs.Token() = "default")
                    Dim ColonIndex As Integer = If(IsDefault, 1, 2)
                    If CsDs.Token(ColonIndex) <> ":" OrElse (IsDefault And DefaultFound) Then
                        CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                        Exit Do
                    End If
                    ' A body before this label jumps over the compare into this body.
                    If PendingCompare IsNot Nothing OrElse DefaultFound Then
                        FallThrough = CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)
                    End If
                    Dim LabelCommand As BxCodesnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)
                    If PendingCompare IsNot Nothing Then PendingCompare.InsertJumpTarget(LabelCommand.csAddress)
                    PendingCompare = Nothing
                    If IsDefault Then
                        DefaultFound = True
                    Else
                        If BxCsUtilities.GetOperandType(CsDs, CsDs.Token(1)) <> BxCsOperandType.Number Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
                            Exit Do
                        End If
                        Dim CaseValue As Long = BxCsUtilities.GetOperandValue(CsDs, CsDs.Token(1))
                        PendingCompare = CsDs.GetNewSnippetCommand(BxCsCommands.CMPJNE, BxCsSpecialCommands.NONE)
                        PendingCompare.InsertRegister1(SwitchVariable)
                        PendingCompare.Insert32BitDataValue(CaseValue)
                    End If
                    If FallThrough IsNot Nothing Then
                        FallThrough.InsertJumpTarget(CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE).csAddress)
                        FallThrough = Nothing
                    End If
                    CsDs.TokenConsumed = ColonIndex + 1
                    CsDs.TokenCompiled = True
                    If CsDs.CompilerError <> BxCsCompilerErrors.None Then Exit Do
                    ' Compiles the body; it returns at the next label or at the closing brace.
                    BxCsCompile.Compile(CsDs)
                    If CsDs.CompilerError <> BxCsCompilerErrors.None Then Exit Do
                    If CsDs.Token() = "}" AndAlso CsDs.CurrentNestedLevel < SwitchLevel Then
                        CsDs.TokenConsumed = 1
                        CsDs.TokenCompiled = True
                        Exit Do
                    End If
                Case "}"
                    CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)
                    CsDs.CurrentNestedLevel -= 1
                    CsDs.TokenConsumed = 1
                    CsDs.TokenCompiled = True
                    Exit Do
                Case Else
                    ' Statements before the first label are never reached.
                    CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                    Exit Do
            End Select
        Loop

        ' The last compare that fails, and every break, leave the switch here.
        Dim EndCommand As BxCodesnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)
        If PendingCompare IsNot Nothing Then PendingCompare.InsertJumpTarget(EndCommand.csAddress)
        For Each BreakCommand As BxCodesnippetCommand In SwitchBreaks.BreakCollection
            BreakCommand.InsertJumpTarget(EndCommand.csAddress)
        Next
        CsDs.LoopBreakAndContinueList.Remove(SwitchBreaks)
        ' A continue belongs to the loop around the switch.
        If SwitchBreaks.ContinueCollection.Count > 0 Then
            If CsDs.LoopBreakAndContinueList.Count = 0 Then
                CsDs.SetCompilerError(BxCsCompilerErrors.ContinueOutsideLoop)
            Else
                For Each ContinueCommand As BxCodesnippetCommand In SwitchBreaks.ContinueCollection
                    CsDs.LoopBreakAndContinueList(CsDs.LoopBreakAndContinueList.Count - 1).ContinueCollection.Add(ContinueCommand)
                Next
            End If
        End If
    End Sub

End Class
End Namespace
