Namespace Database
	''' <summary>
	''' Pairs an id with a display name plus two extra strings; ToString returns the name, so
	''' controls that list the object show it.
	''' </summary>
	Public Class IdObject

    	Private _mName As String
    	Property Id As Integer
    	''' <summary>
    	''' Both extra strings start empty rather than Nothing.
    	''' </summary>
    	Public String1 As String = ""
    	Public String2 As String = ""

    	Sub New(anId As Integer, aName As String)
    	    Id = anId
    	    _mName = aName
    	End Sub

    	Public Overloads Overrides Function ToString() As String
    	    Return Name
    	End Function

    	Public Property Name As String
    	    Get
    	        Return _mName
    	    End Get
    	    Set(value As String)
    	        _mName = value
    	    End Set
    	End Property
	End Class
End Namespace
