Namespace [Shared]
    ''' <summary>
    ''' BxAction is the base class for all classes that should define a action
    ''' </summary>
    ''' <remarks>Provides a generic abstract base class for all actions.</remarks>
    Public MustInherit Class BxAction
        Implements IBxAction

        ''' <summary>
        ''' An action that does nothing
        ''' </summary>
        Public Shared Empty As IBxAction = New EmptyAction()

        ''' <summary>
        ''' Instances can only be created through derived classes.
        ''' </summary>
        Protected Sub New()
        End Sub

        ''' <summary>
        ''' Abstract method of clone method
        ''' </summary>
        ''' <returns>new object of BxAction</returns>
        Public MustOverride Function Clone() As IBxAction Implements IBxAction.Clone

        ''' <summary>
        ''' Abstract method of execute method
        ''' </summary>
        ''' <remarks></remarks>
        Public MustOverride Sub Execute() Implements IBxAction.Execute

        ''' <summary>
        ''' Provides an action without any effect
        ''' </summary>
        Private Class EmptyAction
            Inherits BxAction

            ''' <summary>
            ''' Empty is shared through a Shared field, so it must stay without effect and without
            ''' state.
            ''' </summary>
            Public Overrides Sub Execute()
            End Sub

            Public Overrides Function Clone() As IBxAction
                ' EmptyAction holds no state, so every clone of Empty is Empty itself.
                Return Me
            End Function
        End Class

    End Class


End Namespace
