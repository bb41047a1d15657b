Namespace Database
''' <summary>
''' Declares no members, so instances carry no state or behaviour.
''' </summary>
Public Class FillControl

End Class
End Namespace
