' Wraps a marquee control whose progress text and wait animation are exposed as properties, and
' maps a single border flag onto the control's BorderStyle.
Imports Bridalio.Windows.Forms

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class Progress
	Public Property Description() As String
		Get
			Return BxMarquee1.ProgressText
		End Get
		Set(ByVal value As String)
			BxMarquee1.ProgressText = value
		End Set
	End Property
	Public Property ShowBorder() As Boolean
		Get
			Return (Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle)
		End Get
		Set(ByVal value As Boolean)
			' The border style is only assigned when the requested state differs from the current
			' one. True means FixedSingle and false means None. A style set elsewhere, such as
			' Fixed3D, reads back as false.
			If value <> ShowBorder Then
				If value Then
					Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
				Else
					Me.BorderStyle = System.Windows.Forms.BorderStyle.None
				End If
			End If
		End Set
	End Property
	Public Property WaitAnimationON() As Boolean
		Get
			Return BxMarquee1.AnimationON
		End Get
		Set(ByVal value As Boolean)
			BxMarquee1.AnimationON = value
		End Set
	End Property
	Public Sub New()

		' Dieser Aufruf ist für Windows Form-Designer erforderlich.
		InitializeComponent()

	End Sub
End Class
End Namespace
