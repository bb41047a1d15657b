Namespace Windows.Forms.Cells
	''' <summary>
	''' Marked visible to COM so COM clients can use these event arguments.
	''' </summary>
	<System.Runtime.InteropServices.ComVisible(True)> _
	Public Class FastBinCellValueChangedEventArgs
		Inherits EventArgs

		Public ReadOnly Property Cell() As FastIntegerCell
			Get
				Return mCell
			End Get
		End Property
		''' <summary>
		''' Set only by the constructor, so the cell cannot change after creation.
		''' </summary>
		Private mCell As FastIntegerCell

		Public ReadOnly Property Value() As Integer
			Get
				Return mValue
			End Get
		End Property
		Private mValue As Integer


		''' <summary>
		''' Stores both arguments as given, without checks, so Cell can be Nothing.
		''' </summary>
		Public Sub New(ByVal cell As FastIntegerCell, ByVal value As Integer)
			mCell = cell
			mValue = value
		End Sub

	End Class
End Namespace
