' A Label that stores a localization string ID and a colon flag and stays registered with
' StringProvider for its whole life. The constructor adds it, a change to either setting asks the
' provider to update it, and Dispose removes it. SkipEvents lets a caller stop the label from
' raising its mouse down, up and click events.
Option Strict On

Imports System.Drawing.Design
Imports System.ComponentModel
Imports Bridalio.Localizer
Imports System.Runtime.InteropServices

Namespace Windows.Forms

    <ComVisible(True)> _
    Public Class BxLabel
		Inherits System.Windows.Forms.Label
		Implements IBxControl

#Region " Felder "

		Private mStringID As Integer
		Private mWithColon As Boolean

#End Region

#Region " Konstruktor "

		Public Sub New()
			' Starts at -1 to match the DefaultValue attribute, so the designer does not write the
			' property out for a new label.
			mStringID = -1
			StringProvider.AddControl(Me)
		End Sub

#End Region

#Region " Props "

		Private mSkipEvents As Boolean

		Public Property SkipEvents() As Boolean
			Get
				Return mSkipEvents
			End Get
			Set(ByVal Value As Boolean)
				mSkipEvents = Value
			End Set
		End Property

		Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
			' When SkipEvents is True the base handler is skipped, so MouseDown is not raised to
			' subscribers. MouseUp and MouseClick below work the same way.
			If Not mSkipEvents Then
				MyBase.OnMouseDown(e)
			End If
		End Sub

		Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
			If Not mSkipEvents Then
				MyBase.OnMouseUp(e)
			End If
		End Sub

		Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
			If Not mSkipEvents Then
				MyBase.OnMouseClick(e)
			End If
		End Sub

		<DefaultValue(-1), _
		Description("Wählt einen lokalisierten String"), _
			Category("Lokalisierung"), _
			DisplayName("String ID"), _
			Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> _
		Public Property TextStringID() As Integer Implements IBxControl.TextStringID
			Get
				Return mStringID
			End Get
			Set(ByVal Value As Integer)
				mStringID = Value
				' Calls the provider even when the ID is unchanged, unlike TextWithColon below,
				' which ignores a value equal to the current one.
				StringProvider.UpdateControl(Me)
			End Set
		End Property

		<DefaultValue(False), _
		Description("Doppelpunkt anhängen?"), _
		DisplayName("Mit Doppelpunkt"), _
		Category("Lokalisierung")> _
		Public Property TextWithColon() As Boolean Implements IBxControl.TextWithColon
			Get
				Return mWithColon
			End Get
			Set(ByVal Value As Boolean)
				If mWithColon <> Value Then
					mWithColon = Value
					StringProvider.UpdateControl(Me)
				End If
			End Set
		End Property

#End Region

#Region " Methoden "

		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			' Unregisters on every Dispose call, with disposing True or False, before the base
			' class disposes.
			StringProvider.RemoveControl(Me)
			MyBase.Dispose(disposing)
		End Sub

		Public Function GetStringID() As Integer Implements IBxControl.GetStringID
			Return mStringID
		End Function

		Public Function WithColon() As Boolean Implements IBxControl.WithColon
			Return mWithColon
		End Function

#End Region

	End Class


End Namespace
