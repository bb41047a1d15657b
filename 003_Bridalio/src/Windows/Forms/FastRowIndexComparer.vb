' Orders FastRow objects by the arrays from GetIndiciesPath, comparing them element by element. A
' path that is a prefix of another sorts first, so a row precedes the rows whose paths extend its
' own: [1] < [1,0] < [1,2] < [2].
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports Bridalio.Windows.Forms.Rows

Namespace Windows.Forms
	<ComVisible(True)>  _
	Public Class FastRowIndexComparer
		Implements IComparer(Of FastRow)

		Public Function Compare(ByVal x As FastRow, ByVal y As FastRow) As Integer Implements System.Collections.Generic.IComparer(Of FastRow).Compare
			Dim indices1 As Integer() = x.GetIndiciesPath()
			Dim indices2 As Integer() = y.GetIndiciesPath()

			Dim pos As Integer = 0
			While True
				' When both paths run out at the same position, every element matched, so the rows
				' are equal.
				If indices1.Length = pos AndAlso indices2.Length = pos Then
					Return 0
				End If

				If indices1.Length = pos Then
					Return -1
				End If

				If indices2.Length = pos Then
					Return 1
				End If

				If indices1(pos) < indices2(pos) Then
					Return -1
				ElseIf indices1(pos) > indices2(pos) Then
					Return 1
				End If

				pos += 1
			End While
			Return 1
		End Function
	End Class
End Namespace
