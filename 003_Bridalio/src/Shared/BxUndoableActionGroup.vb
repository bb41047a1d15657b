Imports System.Collections.ObjectModel

Namespace [Shared]
    ''' <summary>
    ''' Supports saving a complete group of IUndoableBxActions in an Calculation capsle
    ''' </summary>
    ''' <remarks>The use of the framework ensures that you can Join actions in an transaction.
    ''' With the Undo property, the class framework just checks if all actions can undo,
    ''' if this is the case, all actions are undone in the reversed order of their execution.
    ''' This undoes the action, however if the actions are independend from each other, at one point also
    ''' the execution of non undoable actions could be the key to make actions undoable</remarks>
    Public Class BxUndoableActionGroup
        Inherits Collection(Of IUndoableBxAction)
        Implements IUndoableBxAction

        ''' <summary>
        ''' Returns an IBxAction containing an new list of actions.
        ''' </summary>
        ''' <returns>A new BxActionGroup.</returns>
        Public Function Clone() As IBxAction Implements IBxAction.Clone
            Dim Group As New BxUndoableActionGroup
            For Each Action As IUndoableBxAction In Me
                ' If an action's Clone returns something that is not an IUndoableBxAction, CType
                ' throws InvalidCastException.
                Group.Add(CType(Action.Clone, IUndoableBxAction))
            Next
            Return Group
        End Function

        ''' <summary>
        ''' Executes all actions of an action list.
        ''' </summary>
        ''' <remarks></remarks>

        Public Sub Execute() Implements IBxAction.Execute
            ' Actions run in insertion order. Undo relies on this order by walking the list
            ' backwards.
            For Each Action As IBxAction In Me
                Action.Execute()
            Next
        End Sub

        ''' <summary>
        ''' Checks if all actions inside the ActionGroup could be undone
        ''' </summary>
        ''' <value>The conjunction of all actionsd CanUndo, with the undo convention everything won't do should return
        ''' true with undo, therefore empty family(all actions can undone) may return true, for other implementations
        ''' the action itselfe has to to something</value>
        ''' <returns>The conjunction of all actionsd CanUndo, empty groups may return true since all actions will undone</returns>
        ''' <remarks></remarks>
        Public Overloads ReadOnly Property CanUndo() As Boolean Implements IUndoableBxAction.CanUndo
            Get
                ' The scan goes backwards and stops at the first action that cannot undo. With
                ' three actions where the second fails, pos goes 2, then 1, and the result is
                ' False.
                Dim pos As Integer = Me.Count - 1
                While pos >= 0 AndAlso Me(pos).CanUndo
                    pos -= 1
                End While
                ' An empty group leaves pos at -1, so it reports True.
                Return pos < 0
            End Get
        End Property


        ''' <summary>
        ''' Undos all actions inside the ActionGroup
        ''' </summary>
        ''' <remarks>The actions are undone in the reversed order of their execution,
        ''' independend from dependencies and effects of already all undone actions</remarks>
        Public Overloads Sub Undo() Implements IUndoableBxAction.Undo
            ' This is all or nothing. If any action cannot undo, none is undone and no error is
            ' raised.
            If CanUndo Then
                ' Reverse order lets each undo see the state its own action left behind. An
                ' exception stops the undo of the earlier actions.
                For pos As Integer = Me.Count - 1 To 0 Step -1
                    Me(pos).Undo()
                Next
            End If
        End Sub

    End Class

End Namespace
