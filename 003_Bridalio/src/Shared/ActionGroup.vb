Imports System.Collections.ObjectModel

Namespace [Shared]
    ''' <summary>
    ''' Provides a Collection for IBxActions.
    ''' </summary>
    ''' <remarks>This class is used (just like normal actions) to build a Queue of Commands.
    ''' Just like an other action this collection could be executed or returned as undo instruction </remarks>
    Public Class BxActionGroup
        Inherits Collection(Of IBxAction)
        Implements IBxAction

        ''' <summary>
        ''' Creates an new instance of the BxActionGroup Class and fills it with a copy of every action inside
        ''' </summary>
        ''' <returns>A new created and filled BxActionGroup."</returns>
        Public Function Clone() As IBxAction Implements IBxAction.Clone
            ' Each action is cloned through its own Clone. How deep the copy goes depends on each
            ' action, and Empty stays the same shared instance.
            Dim group As New BxActionGroup
            For Each Action As IBxAction In Me
                ' A Nothing entry, which Collection(Of T) accepts, raises a NullReferenceException
                ' here.
                group.Add(Action.Clone)
            Next
            Return group
        End Function


        ''' <summary>
        ''' Executes all actions of the collection
        ''' </summary>
        ''' <remarks>Just like the concrete execute implementation in a generic BxAction
        ''' this Method executes all Actions contained inside, there is no difference</remarks>
        Public Sub Execute() Implements IBxAction.Execute

            ' Actions run in insertion order. An exception stops the remaining actions, and those
            ' already executed are not reverted. Changing the group during this loop throws
            ' InvalidOperationException.
            For Each action As IBxAction In Me
                action.Execute()
            Next

        End Sub

        ''' <summary>
        ''' Add a delegated function to the action group
        ''' </summary>
        ''' <param name="delegatedFunction"></param>
        ''' <remarks>This function is used to make the class more easy to handle,
        ''' instead of creating the Subclasses, you can directly call a function and the function
        ''' will automatically wrapped in a BxDelegatedAction. Due the use of the Contravariance this makes only sense,
        ''' if the signature of the function is Void (and not Shared,since the parameter list is embedded by a delegate
        ''' with no possible parameters)</remarks>
        Public Overloads Sub Add(ByVal delegatedFunction As Action)
            ' A delegate of Nothing throws ArgumentNullException from the BxDelegatedAction
            ' constructor, and nothing is added.
            MyBase.Add(New BxDelegatedAction(delegatedFunction))
        End Sub

    End Class

End Namespace
