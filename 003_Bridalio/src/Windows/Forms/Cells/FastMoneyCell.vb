' Holds a Double in a grid cell; Text always shows it with two decimals and ignores assignment, so
' new values arrive only through Value or a parsable string passed to SetValue.
Imports System.Runtime.InteropServices

Namespace Windows.Forms.Cells
<ComVisible(True)>
Public Class FastMoneyCell
	Inherits FastTextCell

	Public Sub New()
	End Sub 'New

	''' <summary>
	''' Every comparison returns 0, so sorting treats all these cells as equal.
	''' </summary>
	Public Overrides Function CompareTo(obj As Object) As Integer
		Return 0
	End Function

	Private myValue As Double

	Public Property Value() As Double
		Get
			Return myValue
		End Get
		Set
			If myValue <> Value Then
				myValue = Value
				MyBase.RaiseCellValueChangedEvent()
			End If
		End Set
	End Property

	Public Overrides Property Text() As String
		Get
			Return myValue.ToString("f2")
		End Get
		Set
		End Set
	End Property

	Public Overrides Sub SetValue(newValue As Object)
		Dim v As Double
		If ((TypeOf (newValue) Is String) AndAlso Double.TryParse(CStr(newValue), v)) Then
			Value = v
		End If
	End Sub
End Class
End Namespace
