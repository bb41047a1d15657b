' Compiles a while loop in several steps. It first checks for "(" and registers a break/continue
' collection. It then compiles the condition with BxCsCompareExpression, followed by the body via
' the recursive BxCsCompile.Compile. Next it emits a JUMP back to the comparison command and
' patches the exit targets once that jump's following address is known. The collection is pushed
' before the body is compiled so that break and continue inside the body register into it, and it
' is removed after patching.
Imports System
Imports System.Collections.Generic
Imports Bridalio.Hardware

Namespace Hardware
Public Class BxCsWhile

    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        If CsDs.Token(1) <> "(" Then
            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
            Exit Sub
        End If


        Dim loopBreakContinue As New BxCodeSnippetCommandCollection
        ' Must happen before the body is compiled, so break and continue statements inside the
        ' body land in this entry.
        CsDs.LoopBreakAndContinueList.Add(loopBreakContinue)

        Dim ComparisonCommand As BxCodesnippetCommand = BxCsCompareExpression.Compile(CsDs, False)
        If ComparisonCommand IsNot Nothing Then
            ComparisonCommand.JumpType = BxCsJumpType.While

            ' Token counts depend on the condition form: a lone operand closed at index 3 consumes
            ' 4, a "++" or "--" at index 3 consumes 7, and a comparison such as while ( a < b )
            ' consumes 6.
            If CsDs.Token(3) = ")" Then
                CsDs.TokenConsumed = 4
            ElseIf CsDs.Token(3) = "++" Or CsDs.Token(3) = "--" Then
                CsDs.TokenConsumed = 7
            Else
                CsDs.TokenConsumed = 6
            End If

            ' Commands compiled (WHILE keyword [ ( ], result1 variable/value, comparison operator, result2 variable/value, closing keyword [ ) ], body opening keyword [ { ])
            CsDs.TokenCompiled = True


            ' Compile WHILE body
            BxCsCompile.Compile(CsDs, True)

            ' If there is a closing }, ignore it
            If CsDs.Token() = "}" Then
                CsDs.TokenConsumed = 1
                CsDs.TokenCompiled = True
                ' When GotoNextFreshToken returns False, the sub returns before the jump back and
                ' the target patching are done.
                If CsDs.GotoNextFreshToken = False Then
                    Exit Sub
                End If
            End If


            ' Emitted after the body so that its first following address can serve as the loop
            ' exit.
            Dim JumpBackCommand As BxCodesnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)
            JumpBackCommand.SourceCodeLineNumber = CsDs.SnippetCommands(CsDs.SnippetCommands.Count - 1).SourceCodeLineNumber
            JumpBackCommand.SourceCodeCodeSnippet = CsDs.SnippetCommands(CsDs.SnippetCommands.Count - 1).SourceCodeCodeSnippet


            ' Do the jump back
            JumpBackCommand.InsertJumpTarget(ComparisonCommand.csAddress)

            ' Do the jump out of the WHILE loop
            If ComparisonCommand.Command <> BxCsCommands.NONE Then
                ' A false condition jumps just past the jump back. A comparison compiled as NONE
                ' gets no target.
                ComparisonCommand.InsertJumpTarget(JumpBackCommand.GetFirstCsAddressBehind)
            End If

            For Each loopBreakCommand As BxCodesnippetCommand In loopBreakContinue.BreakCollection
                ' A break exits to the same address as a false condition.
                loopBreakCommand.InsertJumpTarget(JumpBackCommand.GetFirstCsAddressBehind)
            Next

            For Each loopContinueCommand As BxCodesnippetCommand In loopBreakContinue.ContinueCollection
                ' A continue goes back to the comparison, so the condition is evaluated again.
                loopContinueCommand.InsertJumpTarget(ComparisonCommand.csAddress)
            Next

            ' Remove this WHILE loop elements
            CsDs.LoopBreakAndContinueList.Remove(loopBreakContinue)
        End If
    End Sub

End Class
End Namespace
