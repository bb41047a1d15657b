' Holds a combination of DrawItemState flags. AddState and RemoveState change it and raise
' StateChanged, but each skips both steps when Contains shows there is nothing to add or remove.
Namespace Windows.Forms

  <System.Runtime.InteropServices.ComVisible(True)> _
  Public Class BxUIState

    ''' <summary>
    ''' BxUIState
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
    End Sub

    Public Event StateChanged As EventHandler

    Private myState As DrawItemState
    Public ReadOnly Property State() As DrawItemState
      Get
        Return myState
      End Get
    End Property

    Public Sub AddState(ByVal aState As DrawItemState)
      If Contains(aState) = False Then
        myState = myState Or aState

        RaiseEvent StateChanged(Me, EventArgs.Empty)
      End If
    End Sub


    Public Sub RemoveState(ByVal aState As DrawItemState)
      If Contains(aState) = True Then
        myState = (myState And (Not aState))

        RaiseEvent StateChanged(Me, EventArgs.Empty)
      End If
    End Sub

    Public Function Contains(ByVal aState As DrawItemState) As Boolean
      ' True only when every bit of aState is set. With Selected and Focus set, Contains(Selected
      ' Or HotLight) is False, so AddState of that pair adds HotLight and raises once.
      Return (myState And aState) = aState
    End Function
  End Class
End Namespace
