' Pairs an integer ID with a name and two free string fields that start empty; ToString returns
' the name, so lists display it.
Namespace [Shared]
  Public Class BxIdObject

    Private mID As Integer
    Private mName As String

    Public String1 As String = ""
    Public String2 As String = ""

    ''' <summary>
    ''' Hidden so that every instance is built with a name and an ID.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Sub New(ByVal Name As String, ByVal ID As Integer)
      mID = ID
      mName = Name
    End Sub

    Public Property ID() As Integer
      Get
        Return mID
      End Get
      Set(ByVal value As Integer)
        mID = value
      End Set
    End Property
    Public Property Name() As String
      Get
        Return mName
      End Get
      Set(ByVal value As String)
        mName = value
      End Set
    End Property

    Public Overrides Function ToString() As String
      Return Name
    End Function
  End Class
End Namespace
