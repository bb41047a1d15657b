Namespace [Shared]
    ''' <summary>
    ''' Provides a undoable action inheriting from BxAction
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class BxUndoableAction
        Inherits BxAction
        Implements IUndoableBxAction


        ''' <summary>
        ''' Check if an undo process is possible
        ''' </summary>
        ''' <value>Boolean: If the value is true the undo process of the action will do what ever it intended to do,
        ''' if it is false, this action shouldn't be called and is not successfull if it is called</value>
        ''' <returns>Boolean: if it will return true it makes no failure to call Undo ,if it returns false and it is
        ''' called it willn give an error</returns>
        Public Overridable ReadOnly Property CanUndo() As Boolean Implements IUndoableBxAction.CanUndo
            Get
                ' The default is True. Derived actions whose undo depends on state override this.
                Return True
            End Get
        End Property


        ''' <summary>
        ''' Undo an Action
        ''' </summary>
        ''' <remarks></remarks>
        Public MustOverride Sub Undo() Implements IUndoableBxAction.Undo

    End Class

End Namespace
