Namespace [Shared]
    ''' <summary>
    ''' An action that can be executed and copied.
    ''' </summary>
    Public Interface IBxAction
        Function Clone() As IBxAction
        Sub Execute()
    End Interface
End Namespace
