' Two exceptions that report a mismatch in the hex editor: one between an expected and an actual
' byte offset, the other between an expected and an actual BxPosition. Both keep the two values
' for whoever catches them and build the message from them. Offsets are printed in hexadecimal, so
' expected 255 and actual 256 read 0xFF and 0x100, and positions are printed through
' BxPosition.ToString.
#Region " Imports "

Imports Bridalio.Shared.BxTypes
Imports System.Runtime.InteropServices

#End Region

#Region " Namespace "

Namespace Windows.Forms

#End Region

	<ComVisible(True)>
	Public Class BxHexeditorUnexpectedOffsetException
		Inherits Exception

		Public Sub New(ByVal theExpectedOffset As Long, ByVal theActualOffset As Long)
			MyBase.New(String.Format("The Hexeditor expected offset 0x{0:X}. Actual is offset 0x{1:X}.", theExpectedOffset, theActualOffset))
			myExpectedOffset = theExpectedOffset
			myActualOffset = theActualOffset
		End Sub

		Private myExpectedOffset As Long
		Private myActualOffset As Long

		Public ReadOnly Property ExptectedOffset() As Long
			Get
				Return myExpectedOffset
			End Get
		End Property

		Public ReadOnly Property ActualOffset() As Long
			Get
				Return myActualOffset
			End Get
		End Property
	End Class

	<ComVisible(True)>
	Public Class BxHexeditorUnexpectedPositionException
		Inherits Exception

		Public Sub New(ByVal theExpectedPosition As BxPosition, ByVal theActualPosition As BxPosition)
			MyBase.New(String.Format("The Hexeditor expected position {0}. Actual is position {1}.", theExpectedPosition.ToString, theActualPosition.ToString))
			myExpectedPosition = theExpectedPosition
			myActualPosition = theActualPosition
		End Sub

		Private myExpectedPosition As BxPosition
		Private myActualPosition As BxPosition

		Public ReadOnly Property ExptectedPosition() As BxPosition
			Get
				Return myExpectedPosition
			End Get
		End Property

		Public ReadOnly Property ActualPosition() As BxPosition
			Get
				Return myActualPosition
			End Get
		End Property
	End Class

#Region " Namespace End "

End Namespace

#End Region
