Imports Bridalio.Shared

Namespace Windows.Forms

    ''' <summary>
    ''' This command changes the visibility of the original State property
    ''' of the focused <see cref="BxHexeditorUIColumn"/>
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class HexeditorCtrlKDown
        Inherits HexeditorCommandAction


        ''' <summary>
        ''' Changes the visibility of the original State property of the focused <see cref="BxHexeditorUIColumn"/>
        ''' </summary>
        Private Class InternalUndoableCommand
            Inherits BxUndoableAction

            ''' <summary>
            ''' The hexeditor whose focused column is toggled.
            ''' </summary>
            Dim owner As BxHexeditor


            Public Overrides Function Clone() As Bridalio.Shared.IBxAction
                Return New InternalUndoableCommand(Me.owner)
            End Function

            ''' <summary>
            ''' Changes the visibility of the original State property of the focused <see cref="BxHexeditorUIColumn"/>
            ''' </summary>
            Public Overrides Sub Execute()

                ' Acts on whichever column has focus when this runs, not the one focused when the
                ' command was created.
                owner.FocusedEditor.ShowOriginalData = Not owner.FocusedEditor.ShowOriginalData

            End Sub


            ''' <summary>
            ''' Flipping the flag twice restores it, so Undo reruns Execute. This only reverts the
            ''' earlier toggle if the same column still has focus.
            ''' </summary>
            Public Overrides Sub Undo()
                Me.Execute()
            End Sub

            Public Sub New(ByVal owner As BxHexeditor)
                If owner Is Nothing Then Throw New ArgumentNullException("owner")
                Me.owner = owner
            End Sub

        End Class

        Public Overrides Function Clone() As Bridalio.Shared.IBxAction
            Return New HexeditorCtrlKDown(Me.Hexeditor)
        End Function

        ''' <summary>
        ''' Changes the visibility of the original State property of the focused <see cref="BxHexeditorUIColumn"/>
        ''' </summary>
        Public Overrides Sub Execute()
            ' Each run wraps a new undoable toggle so the undo manager receives it.
            Hexeditor.UndoRedoManager.AddAndExecute(New InternalUndoableCommand(Hexeditor))
        End Sub

        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
        End Sub

    End Class

End Namespace
