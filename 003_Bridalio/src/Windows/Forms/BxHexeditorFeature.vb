' Abstract base for hex editor extensions: the constructor rejects a null owner and stores it in
' Hexeditor, which derived classes use to reach the editor they extend.
Option Explicit On
Option Infer Off
Option Strict On
Imports System.Math
Imports System.Windows.Forms
Imports Bridalio.Windows.Forms
Imports System.Windows.Forms.Design
Namespace Windows.Forms
	<System.Runtime.InteropServices.ComVisible(True)> Public MustInherit Class BxHexeditorFeature
		'-- Felder
		Protected Hexeditor As BxHexeditor

		Public Sub New(ByVal owner As BxHexeditor)
			MyBase.New()
			If (owner Is Nothing) Then
				Throw New System.ArgumentNullException("owner")
			End If
			Hexeditor = owner

		End Sub
	End Class
End Namespace
