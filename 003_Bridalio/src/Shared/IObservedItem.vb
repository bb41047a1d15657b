Namespace [Shared]
    ''' <summary>
    ''' An editor or document whose file is watched for changes made outside the program.
    ''' </summary>
    Public Interface IObservedItem
        ReadOnly Property FileName() As String
        Sub Reload()
    End Interface
End Namespace
