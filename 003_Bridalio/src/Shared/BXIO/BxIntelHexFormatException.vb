' Exception that carries only the given message text.
Namespace [Shared].BXIO
  Public Class BxIntelHexFormatException
    Inherits Exception

    Public Sub New(ByVal aMessage As String)
      MyBase.New(aMessage)
    End Sub

  End Class


End Namespace
