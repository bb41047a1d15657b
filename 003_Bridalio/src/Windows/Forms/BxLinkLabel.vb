' A LinkLabel with the same localization hooks as BxLabel: it registers with StringProvider on
' construction, notifies it whenever the string ID or colon flag is set, and unregisters on
' Dispose. With AutoHideUnderline on, the underline is removed from the font and added back only
' while the mouse is over the link. Each font built for this goes through ReplaceOwnFont, which
' keeps the one in use in mOwnFont and disposes the one it replaces. Dispose releases the last
' one.
Option Strict On

Imports Bridalio.Localizer
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Drawing
Imports System.Runtime.InteropServices

Namespace Windows.Forms

	<ComVisible(True)> _
	Public Class BxLinkLabel
		Inherits LinkLabel
		Implements IBxControl

#Region " Felder "

		Private mStringID As Integer
		Private mWithColon As Boolean
		''' <summary>
		''' Font created by this control and currently shown, or Nothing before the first is made.
		''' This control owns it and disposes it when it is replaced or when the control is
		''' disposed.
		''' </summary>
		Private mOwnFont As Font

#End Region

#Region " Props "

		Private myAutoHideUnterline As Boolean
		Public Property AutoHideUnderline() As Boolean
			Get
				Return myAutoHideUnterline
			End Get
			Set(ByVal value As Boolean)
				If myAutoHideUnterline <> value Then
					myAutoHideUnterline = value
					' Only enabling changes the font. For example, a Bold|Underline style (5) And
					' Not Underline (4) gives Bold (1). Disabling leaves the current font in
					' place.
					If myAutoHideUnterline Then
						ReplaceOwnFont(Me, mOwnFont, New Font(Me.Font, Me.Font.Style And Not System.Drawing.FontStyle.Underline))
					End If
				End If
			End Set
		End Property

#End Region

#Region " Konstruktor "

		Public Sub New()
			mStringID = -1
			mWithColon = False
			StringProvider.AddControl(Me)
		End Sub

#End Region

#Region " Props "

		<Description("Wählt einen lokalisierten String"), _
		DisplayName("TextStringID"), _
		Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> _
		Public Property TextStringID() As Integer Implements IBxControl.TextStringID
			Get
				Return mStringID
			End Get
			Set(ByVal Value As Integer)
				mStringID = Value
				StringProvider.UpdateControl(Me)
			End Set
		End Property

		Public Property TextWithColon() As Boolean Implements IBxControl.TextWithColon
			Get
				Return mWithColon
			End Get
			Set(ByVal Value As Boolean)
				mWithColon = Value
				StringProvider.UpdateControl(Me)
			End Set
		End Property

#End Region

#Region " Methoden "

		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			StringProvider.RemoveControl(Me)
			MyBase.Dispose(disposing)
			' The own font is released after base disposal, and only on the disposing path.
			If disposing AndAlso mOwnFont IsNot Nothing Then
				mOwnFont.Dispose()
				mOwnFont = Nothing
			End If
		End Sub

		Public Function GetStringID() As Integer Implements IBxControl.GetStringID
			Return mStringID
		End Function

		Public Function WithColon() As Boolean Implements IBxControl.WithColon
			Return mWithColon
		End Function

		Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
			MyBase.OnMouseEnter(e)
			If AutoHideUnderline Then
				' Runs after the base handler. It builds the underlined font from the current one,
				' and OnMouseLeave strips the underline again.
				ReplaceOwnFont(Me, mOwnFont, New Font(Me.Font, Me.Font.Style Or System.Drawing.FontStyle.Underline))
			End If
		End Sub

		''' <summary>
		''' Shows newFont on target and keeps it in ownFont, releasing the font kept there before. A
		''' font that target does not take over, as one equal to its own, is released instead.
		''' </summary>
		Friend Shared Sub ReplaceOwnFont(ByVal target As Control, ByRef ownFont As Font, ByVal newFont As Font)
			Dim oldFont As Font = ownFont
			target.Font = newFont
			' A reference check shows whether the control kept this exact instance. The ByRef
			' parameter writes the result straight into the caller's field.
			If target.Font Is newFont Then
				ownFont = newFont
				' The old font is disposed only after target holds the new one, so the control
				' never shows a disposed font.
				If oldFont IsNot Nothing Then oldFont.Dispose()
			Else
				newFont.Dispose()
			End If
		End Sub

		Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
			MyBase.OnMouseLeave(e)
			If AutoHideUnderline Then
				ReplaceOwnFont(Me, mOwnFont, New Font(Me.Font, Me.Font.Style And Not System.Drawing.FontStyle.Underline))
			End If
		End Sub
#End Region

	End Class
End Namespace
