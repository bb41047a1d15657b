Namespace Hardware
    ''' <summary>
    ''' Compiles a return statement by evaluating any return expression into the compiler working
    ''' register, then emitting either a snippet end or a RET command.
    ''' </summary>
    Public Class BxCsReturn
        Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
            'get eventual return value
            If CsDs.Token(1) <> ";" Then
                If CsDs.CsInsideFunction IsNot Nothing AndAlso CsDs.CsInsideFunction.WithReturnValue Then
                    CsDs.TokenConsumed = BxCsALU.Compile(CsDs, 0, CsDs.GetVariable("CompilerWorkingRegister"))
                    CsDs.TokenCompiled = True
                Else
                    ' Giving a value outside a value-returning function is an error, and no
                    ' command is emitted.
                    CsDs.SetCompilerError(BxCsCompilerErrors.VoidFunctionWithoutReturnValue)
                    Exit Sub
                End If
            Else
                CsDs.TokenConsumed = 1
            End If

            'create return command(s)
            If CsDs.CsInsideFunction Is Nothing OrElse CsDs.CsInsideFunction.FunctionName = "main" Then
                CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.SNIPEND)
            Else
                CsDs.GetNewSnippetCommand(BxCsCommands.RET, BxCsSpecialCommands.NONE)
            End If
            CsDs.TokenCompiled = True
        End Sub
    End Class
End Namespace
