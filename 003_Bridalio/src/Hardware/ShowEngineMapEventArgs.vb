' Event data that carries one BxEngineMap to handlers, passed in at construction and replaceable
' through the settable EngineMap property.
Namespace Hardware
  Public Class ShowEngineMapEventArgs
    Inherits EventArgs

#Region "private Members"

    Private mEngineMap As BxEngineMap

#End Region

#Region "public Methods"

    Public Sub New(ByVal EngineMap As BxEngineMap)
      mEngineMap = EngineMap
    End Sub

#End Region

#Region "public Properties"

    Public Property EngineMap() As BxEngineMap
      Get
        Return mEngineMap
      End Get
      Set(ByVal value As BxEngineMap)
        mEngineMap = value
      End Set
    End Property

#End Region

  End Class
End Namespace
