Namespace [Shared]
    ''' <summary>
    ''' Provides an Implementation of IBxAction which is based on a delegate 
    ''' </summary>
    ''' <remarks>This class provides the basic System to create  groups and call methods with
    ''' less effort</remarks>
    Public Class BxDelegatedAction
        Implements IBxAction

        ''' <summary>
        ''' This is never Nothing after construction, because the constructor rejects Nothing.
        ''' </summary>
        Private delegatedSub As Action


        ''' <summary>
        ''' creates a Clone of the object
        ''' </summary>
        ''' <returns>A new Instance</returns>
        ''' <remarks>Since the functions are pointer related, clone is a new Object with the same pointer.
        ''' You can assume that every function can be executed in different contexts(Threads, Windows,
        ''' Objects). So you can have a function that process different objects</remarks>
        Public Function Clone() As IBxAction Implements IBxAction.Clone
            ' The clone shares the same delegate, including its target object, so running the
            ' clone or the original acts on the same state.
            Return New BxDelegatedAction(delegatedSub)
        End Function



        ''' <summary>
        ''' Executes the Function that was set during initialisation
        ''' </summary>
        ''' <remarks>This method calls exactly the function that was set with with the delegate
        ''' function during initialisation</remarks>
        Public Sub Execute() Implements IBxAction.Execute
            ' Exceptions from the delegate reach the caller unchanged.
            delegatedSub.Invoke()
        End Sub


        ''' <summary>
        ''' Creates a new Delegated Action
        ''' </summary>
        ''' <param name="delegatedAction">A function with no parameters that should be executed</param>
        ''' <remarks>Since this class is an IBxAction this job is to create a simple way for creating
        ''' IBxActions for an group or inside an other environment. The use of the delegate makes that
        ''' it shares the execution context with the initial function, that also allows access to the Datacontext
        ''' Members</remarks>
        Public Sub New(ByVal delegatedAction As Action)
            ' The check here means Execute never has to test for Nothing.
            If delegatedAction Is Nothing Then Throw New ArgumentNullException("delegatedAction")
            delegatedSub = delegatedAction
        End Sub
    End Class

End Namespace
