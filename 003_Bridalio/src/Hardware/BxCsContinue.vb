Namespace Hardware
Public Class BxCsContinue
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        ' Structure is "continue;"
        If CsDs.Token(1) <> ";" Then
            CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
        Else
            ' Check if this continue statement is within a loop
            If CsDs.LoopBreakAndContinueList Is Nothing Then
                ' A missing list means no loop is open around this statement.
                CsDs.SetCompilerError(BxCsCompilerErrors.ContinueOutsideLoop)
            Else
                ' Insert Jump Command with continue. Continue is resolved in the surrounding loop after code compiling
                Dim WorkingCommand As BxCodesnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)
                ' The last entry is the innermost open loop; it collects the jump so the loop can
                ' fill in the target once its body is compiled.
                If CsDs.LoopBreakAndContinueList.Count > 0 Then
                    CsDs.LoopBreakAndContinueList(CsDs.LoopBreakAndContinueList.Count - 1).ContinueCollection.Add(WorkingCommand)
                Else
                    ' An empty list is treated like a missing one.
                    CsDs.SetCompilerError(BxCsCompilerErrors.ContinueOutsideLoop)
                    Exit Sub
                End If
                CsDs.TokenCompiled = True
                CsDs.TokenConsumed = 1 ' Go on with the second token. First token isn't compiled but has to be eaten. While first token is not the "continue;" anymore!
            End If
        End If
    End Sub
End Class
End Namespace
