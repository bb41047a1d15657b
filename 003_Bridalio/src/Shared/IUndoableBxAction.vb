Namespace [Shared]
    ''' <summary>
    ''' An action that can be taken back.
    ''' </summary>
    Public Interface IUndoableBxAction
        Inherits IBxAction
        ReadOnly Property CanUndo() As Boolean
        Sub Undo()
    End Interface
End Namespace
