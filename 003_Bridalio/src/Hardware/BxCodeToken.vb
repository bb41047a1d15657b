' Holds one token's text together with the snippet and line it came from, so positions can be
' reported even for tokens read from included snippets. clone copies the three values into a new
' token that still refers to the same snippet object.
Namespace Hardware

    Public Class BxCodeToken
        Public mToken As String
        Public mCodeSnippet As BxIncludedCodeSnippet
        Public mCodeSnippetLineNumber As Integer

        Private Sub New()

        End Sub

        Public Function clone() As BxCodeToken
            Return New BxCodeToken(mToken, mCodeSnippet, mCodeSnippetLineNumber)
        End Function

        Public ReadOnly Property Token() As String
            Get
                Return mToken
            End Get
        End Property

        Public ReadOnly Property CodeSnippet As BxIncludedCodeSnippet
            Get
                Return mCodeSnippet
            End Get
        End Property

        Public ReadOnly Property CodeSnippetLineNumber As Integer
            Get
                Return mCodeSnippetLineNumber
            End Get
        End Property

        Public Sub New(ByVal Token As String, ByVal CodeSnippet As BxIncludedCodeSnippet, ByVal CodeSnippetLineNumber As Integer)
            mToken = Token
            mCodeSnippet = CodeSnippet
            mCodeSnippetLineNumber = CodeSnippetLineNumber
        End Sub
    End Class

End Namespace
