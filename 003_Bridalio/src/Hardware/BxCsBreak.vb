Namespace Hardware
Public Class BxCsBreak
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        ' Structure is "break;"
        If CsDs.Token(1) <> ";" Then
            CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
        Else
            ' Check if this break statement is within a loop
            If CsDs.LoopBreakAndContinueList Is Nothing Then
                CsDs.SetCompilerError(BxCsCompilerErrors.BreakOutsideLoop)
            Else
                ' Insert Jump Command with break. Break is resolved in the surrounding loop after code compiling
                Dim WorkingCommand As BxCodesnippetCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)
                If CsDs.LoopBreakAndContinueList.Count > 0 Then
                    CsDs.LoopBreakAndContinueList(CsDs.LoopBreakAndContinueList.Count - 1).BreakCollection.Add(WorkingCommand)
                Else
                    CsDs.SetCompilerError(BxCsCompilerErrors.BreakOutsideLoop)
                    Exit Sub
                End If
                CsDs.TokenCompiled = True
                CsDs.TokenConsumed = 1 ' Go on with the second token. First token isn't compiled but has to be eaten. While first token is not the "break;" anymore!
            End If
        End If
    End Sub
End Class
End Namespace
