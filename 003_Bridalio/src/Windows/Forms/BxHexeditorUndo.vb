Namespace Windows.Forms

    ''' <summary>
    ''' Performs a single undo action on the <see cref="UndoRedoManager"/>
    ''' of the hexeditor.
    ''' </summary>
    ''' <seealso cref="BxHexeditor.UndoRedoManager">Hexeditor.UndoRedoManager</seealso>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxHexeditorUndo
        Inherits HexeditorCommandAction

        ''' <summary>
        ''' The command keeps no state besides the hexeditor, so a clone only needs the same owner.
        ''' </summary>
        Public Overrides Function Clone() As Bridalio.Shared.IBxAction
            Return New BxHexeditorUndo(Me.Hexeditor)
        End Function

        Public Overrides Sub Execute()
            ' Undoes one step. What happens when there is nothing to undo is left to
            ' UndoRedoManager.
            Hexeditor.UndoRedoManager.Undo()
        End Sub

        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
        End Sub
    End Class

End Namespace
