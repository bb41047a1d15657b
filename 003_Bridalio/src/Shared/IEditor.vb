Namespace [Shared]
    ''' <summary>
    ''' An editor that loads, shows and saves one file.
    ''' </summary>
    Public Interface IEditor
        Inherits IObservedItem
        Event TextChanged As EventHandler
        Event IsModifiedChanged As EventHandler
        ReadOnly Property IsModified() As Boolean
        Property Text() As String
        Property SelectedText() As String
        Property [ReadOnly]() As Boolean
        ReadOnly Property SearchInterface() As ISupportTextSearch
        ''' <summary>
        ''' Offset and length are Long, so a selection may lie beyond the Integer range in a large
        ''' file.
        ''' </summary>
        Sub SelectText(ByVal offset As Long, ByVal length As Long)
        Sub Load(ByVal filename As String)
        Sub Save(ByVal filename As String)
        ''' <summary>
        ''' This overload lets the caller choose the output format; the one-argument Save leaves the
        ''' format to the implementation.
        ''' </summary>
        Sub Save(ByVal filename As String, ByVal format As HexFileFormat)
    End Interface
End Namespace
