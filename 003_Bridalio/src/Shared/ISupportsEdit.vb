Namespace [Shared]
    ''' <summary>
    ''' The edit commands (clipboard, delete, select all, undo and redo) of an editor.
    ''' </summary>
    Public Interface ISupportsEdit
        ReadOnly Property CanCopy() As Boolean
        ReadOnly Property CanCut() As Boolean
        ReadOnly Property CanDelete() As Boolean
        ReadOnly Property CanPaste() As Boolean
        ReadOnly Property CanRedo() As Boolean
        ReadOnly Property CanSelectAll() As Boolean
        ReadOnly Property CanUndo() As Boolean
        Sub Copy()
        Sub Cut()
        Sub Delete()
        Sub Paste()
        Sub Redo()
        Sub SelectAll()
        Sub Undo()
    End Interface
End Namespace
