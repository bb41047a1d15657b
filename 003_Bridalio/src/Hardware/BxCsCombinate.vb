Namespace Hardware
''' <summary>
''' This class holds the methods which are called if a combinate token is found long after it exists as a variable
''' </summary>
Public Class BxCsCombinate

    ''' <summary>
    ''' Token 0 is an existing variable; the ALU starts at the operator token 1.
    ''' </summary>
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        'a++; or a = 3;
        CsDs.TokenConsumed = BxCsALU.Compile(CsDs, 1, CsDs.GetVariable(CsDs.Token(0)))
        CsDs.TokenCompiled = True
    End Sub

End Class
End Namespace
