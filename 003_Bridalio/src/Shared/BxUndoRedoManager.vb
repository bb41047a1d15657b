Namespace [Shared]

    ''' <summary>Manages a list of UndoableActions. Tha latest undoable actions can be undone, and undone actions can be redone.</summary>
    Public Class BxUndoRedoManager
        ''' <summary>
        ''' An action sits on at most one stack. The top of the undo stack is the most recently
        ''' executed action.
        ''' </summary>
        Private m_UndoStack As New Stack(Of IUndoableBxAction)()
        Private m_RedoStack As New Stack(Of IUndoableBxAction)()

        ''' <summary>Raised when the content of the UndoStack / RedoStack changes.</summary>
        Public Event UndoRedoStackChanged As EventHandler


        ''' <summary>Returns true, iff there is any undoable action to undo.</summary>
        Public Function CanUndo() As Boolean
            Return m_UndoStack.Count > 0
        End Function

        ''' <summary>Returns true, iff there is any undone action to redo.</summary>
        Public Function CanRedo() As Boolean
            Return m_RedoStack.Count > 0
        End Function

        ''' <summary>Undoes the latest action (if any).</summary>
        Public Sub Undo()
            ' With nothing to undo this does nothing and raises no event.
            If CanUndo() Then
                Dim action As IUndoableBxAction = m_UndoStack.Pop()
                ' If Undo throws, the action has already been popped, so it ends up on neither
                ' stack and no event is raised.
                action.Undo()
                m_RedoStack.Push(action)
                RaiseEvent UndoRedoStackChanged(Me, EventArgs.Empty)
            End If
        End Sub

        ''' <summary>Performs the action last undone again, if any. </summary>
        Public Sub Redo()
            If CanRedo() Then
                Dim action As IUndoableBxAction = m_RedoStack.Pop()
                action.Execute()
                m_UndoStack.Push(action)
                RaiseEvent UndoRedoStackChanged(Me, EventArgs.Empty)
            End If
        End Sub

        ''' <summary>Executes the action and adds it to the undo stack.</summary>
        ''' <exception cref="System.ArgumentNullException">Raises if action' is Nothing.</exception>
        Public Sub AddAndExecute(action As IUndoableBxAction)
            If action Is Nothing Then
                Throw New ArgumentNullException("action")
            End If
            ' The action is pushed before it runs. If Execute throws, it stays on the undo stack
            ' and the redo history is already gone.
            m_UndoStack.Push(action)
            ' A new action makes the undone actions unreachable, so redo history is dropped.
            m_RedoStack.Clear()
            action.Execute()
            RaiseEvent UndoRedoStackChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Clears the undo and redo stack.</summary>
        Public Sub Reset()
            ' The event is raised only if at least one stack actually held entries.
            Dim changed As Boolean
            If (Me.m_RedoStack.Count > 0) Then
                Me.m_RedoStack.Clear()
                changed = True
            End If
            If Me.m_UndoStack.Count > 0 Then
                Me.m_UndoStack.Clear()
                changed = True
            End If
            If changed Then RaiseEvent UndoRedoStackChanged(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
