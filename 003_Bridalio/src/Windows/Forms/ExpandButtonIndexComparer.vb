' Two comparers order FastRow objects by their NestedDeep value, one ascending and one descending,
' for generic sorting such as List.Sort. Rows of equal depth compare as equal, so their order
' among themselves is whatever the sort routine leaves.
Imports Bridalio.Windows.Forms.Rows
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Namespace Windows.Forms
	<ComVisible(True)>  _
	Public Class FastRowNestedDeepComparer
		Implements IComparer(Of FastRow)

		Public Function Compare(ByVal x As FastRow, ByVal y As FastRow) As Integer Implements System.Collections.Generic.IComparer(Of FastRow).Compare
			Dim xDepth As Integer = x.NestedDeep
			Dim yDepth As Integer = y.NestedDeep
			If xDepth < yDepth Then
				Return -1
			ElseIf xDepth > yDepth Then
				Return 1
			Else
				Return 0
			End If
		End Function
	End Class

	<ComVisible(True)>  _
	Public Class FastRowNestedDeepComparerDesc
		Implements IComparer(Of FastRow)

		''' <summary>
		''' This mirrors the ascending comparer, so a deeper row sorts first: depths 3 and 1 give
		''' -1.
		''' </summary>
		Public Function Compare(ByVal x As FastRow, ByVal y As FastRow) As Integer Implements IComparer(Of FastRow).Compare
			Dim xDepth As Integer = x.NestedDeep
			Dim yDepth As Integer = y.NestedDeep
			If xDepth > yDepth Then
				Return -1
			ElseIf xDepth < yDepth Then
				Return 1
			Else
				Return 0
			End If
		End Function
	End Class


End Namespace
