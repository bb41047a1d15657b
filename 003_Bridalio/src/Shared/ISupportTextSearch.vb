Namespace [Shared]
    ''' <summary>
    ''' Find and replace over the content of an editor or a text.
    ''' </summary>
    Public Interface ISupportTextSearch
        Function Find(ByVal options As BxFindReplaceOptions) As BxFindReplaceResult
        Function Find(ByVal options As BxFindReplaceOptions, ByVal offset As Long) As BxFindReplaceResult
        Function Replace(ByVal options As BxFindReplaceOptions, ByVal offset As Integer) As BxFindReplaceResult
        Function ReplaceAll(ByVal options As BxFindReplaceOptions) As Integer
        Function ReplaceNext(ByVal options As BxFindReplaceOptions) As BxFindReplaceResult
    End Interface
End Namespace
