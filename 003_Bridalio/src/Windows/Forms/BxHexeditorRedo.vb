Imports Bridalio.Shared

Namespace Windows.Forms

    ''' <summary>
    ''' Performs a single redo action on the <see cref="UndoRedoManager"/>
    ''' of the hexeditor.
    ''' </summary>
    ''' <seealso cref="BxHexeditor.UndoRedoManager">Hexeditor.UndoRedoManager</seealso>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxHexeditorRedo
        Inherits HexeditorCommandAction

        ''' <summary>
        ''' The command keeps no state besides the hexeditor, so a clone only needs the same owner.
        ''' </summary>
        Public Overrides Function Clone() As Bridalio.Shared.IBxAction
            Return New BxHexeditorRedo(Me.Hexeditor)
        End Function

        Public Overrides Sub Execute()
            ' Redoes one step. What happens when there is nothing to redo is left to
            ' UndoRedoManager.
            Hexeditor.UndoRedoManager.Redo()
        End Sub

        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
        End Sub
    End Class

End Namespace
