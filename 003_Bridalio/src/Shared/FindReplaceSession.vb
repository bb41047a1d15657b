' Holds one find/replace session: the editor, selection offset and selection length where it
' started, the same three values for where it is now, and a copy of the search options. The first
' values are fixed by the constructor, and the last ones are updated through their setters as the
' search moves on. CompareTo and Equals judge two sessions only by the current position and the
' options.
Namespace [Shared]
	''' <summary>
	''' Erzeugt ein neueFind und replace session object
	''' </summary>
	Public Class FindReplaceSession
		Implements IComparable(Of FindReplaceSession)

		''' <summary>
		''' The First* fields are set only in the constructor and keep the session's starting point.
		''' </summary>
		Private mFirstEditor As [Shared].IEditor
		Private mFirstSelectionOffset As Integer

		Private mFirstSelectionLength As Integer

		''' <summary>
		''' The Last* fields start equal to the First* ones, and their setters update them.
		''' </summary>
		Private mLastEditor As [Shared].IEditor
		Private mLastSelectionFirstOffset As Integer

		Private mLastSelectionLength As Integer

		Private mLastOptions As [Shared].BxFindReplaceOptions

		Public ReadOnly Property FirstEditor() As [Shared].IEditor
			Get
				Return mFirstEditor
			End Get
		End Property

		Public ReadOnly Property FirstSelectionOffset() As Integer
			Get
				Return mFirstSelectionOffset
			End Get
		End Property

		Public ReadOnly Property FirstSelectionLength() As Integer
			Get
				Return mFirstSelectionLength
			End Get
		End Property

		Public Property LastEditor() As [Shared].IEditor
			Get
				Return mLastEditor
			End Get
			Set(ByVal value As [Shared].IEditor)
				mLastEditor = value
			End Set
		End Property

		Public Property LastSelectionFirstOffset() As Integer
			Get
				Return mLastSelectionFirstOffset
			End Get
			Set(ByVal value As Integer)
				mLastSelectionFirstOffset = value
			End Set
		End Property

		Public Property LastSelectionLength() As Integer
			Get
				Return mLastSelectionLength
			End Get
			Set(ByVal value As Integer)
				mLastSelectionLength = value
			End Set
		End Property

		Public Property LastOptions() As [Shared].BxFindReplaceOptions
			Get
				Return mLastOptions
			End Get
			Set(ByVal value As [Shared].BxFindReplaceOptions)
				mLastOptions = value
			End Set
		End Property

		Public Sub New(ByVal editor As [Shared].IEditor, ByVal firstOffset As Integer, ByVal selectionLength As Integer, ByVal options As [Shared].BxFindReplaceOptions)
			Me.mLastEditor = editor
			Me.mLastSelectionFirstOffset = firstOffset
			Me.mLastSelectionLength = selectionLength
			' The options are cloned, so later changes to the caller's object do not alter the
			' session. Passing Nothing for options throws a NullReferenceException on this call.
			Me.mLastOptions = options.Clone()
			Me.mFirstEditor = editor
			Me.mFirstSelectionOffset = firstOffset
			Me.mFirstSelectionLength = selectionLength
		End Sub


		Public Overloads Function CompareTo(ByVal other As FindReplaceSession) As Integer Implements IComparable(Of FindReplaceSession).CompareTo

			' The First* values are ignored here. The editor is compared by reference. Any
			' difference gives 1 and never -1, so the result says equal or not and gives no order.
			' Missing options on either side, even on both, count as a difference. Passing Nothing
			' for other throws, because its fields are read directly.
			If mLastEditor IsNot other.mLastEditor OrElse mLastSelectionFirstOffset <> other.mLastSelectionFirstOffset OrElse mLastSelectionLength <> other.mLastSelectionLength OrElse mLastOptions Is Nothing OrElse other.mLastOptions Is Nothing OrElse mLastOptions.Equals(other.mLastOptions) = False Then
				Return 1

			Else
				Return 0
			End If
		End Function

		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			' Nothing and objects of other types return False before CompareTo, which would read
			' the other session's fields.
			If obj Is Nothing OrElse obj Is Nothing OrElse Not TypeOf obj Is FindReplaceSession Then Return False
			Return CompareTo(CType(obj, FindReplaceSession)) = 0
		End Function
	End Class
End Namespace
