Imports System.Windows.Forms
Imports System.Threading
Imports System.ComponentModel

Namespace Windows.Forms

	''' <summary>
	''' Animates TargetContainer.Height between MinHeight and MaxHeight on a 20 ms timer. It raises
	''' Shifted with each nonzero change.
	''' </summary>
	<System.Runtime.InteropServices.ComVisible(True)> _
	Public Class VShifter
		Inherits System.ComponentModel.Component

		<System.Diagnostics.DebuggerNonUserCode()> _
		Public Sub New(ByVal container As System.ComponentModel.IContainer)
			MyClass.New()

			'Erforderlich für die Unterstützung des Windows.Forms-Komponenten-Designers.
			If (container IsNot Nothing) Then
				container.Add(Me)
			End If

		End Sub

		<System.Diagnostics.DebuggerNonUserCode()> _
		Public Sub New()
			MyBase.New()

			'Dieser Aufruf ist für den Komponenten-Designer erforderlich.
			InitializeComponent()

		End Sub

		<System.Diagnostics.DebuggerNonUserCode()> _
		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			Try
				If disposing AndAlso components IsNot Nothing Then
					components.Dispose()
				End If
			Finally
				MyBase.Dispose(disposing)
			End Try
		End Sub

		'Wird vom Komponenten-Designer benötigt.
		Private components As System.ComponentModel.IContainer

		'Hinweis: Die folgende Prozedur ist für den Komponenten-Designer erforderlich.
		'Das Bearbeiten ist mit dem Komponenten-Designer möglich.
		'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
		<System.Diagnostics.DebuggerStepThrough()> _
		Private Sub InitializeComponent()
			Me.components = New System.ComponentModel.Container
			Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
			'
			'Timer1
			'
			Me.Timer1.Interval = 20
		End Sub
		Friend WithEvents Timer1 As System.Windows.Forms.Timer


#Region "#Region Members"

		Dim myTargetContainer As Control
		Dim myMinHeight As Integer
		Dim myMaxHeight As Integer
		Dim myIsOpenFlag As Boolean
		Dim increaseValue As Double = 4.0 ' Start increaseValue 4
		''' <summary>
		''' The tick leaves State at 2 after reaching MaxHeight. Only OpenFast sets 1.
		''' </summary>
		Dim State As Integer = 0 '  0 = idle; 1 = open; 2 = opening; 3 = closing; 4 = closed


#End Region

#Region "#Region Events"
		Public Event Shifted(ByVal sender As Object, ByVal difference As Integer)
#End Region

#Region "#Region Public Methods"

		Public Sub Open()
			'Abort, no control given
			If (Me.TargetContainer Is Nothing) OrElse (State = 1) Then Exit Sub
			State = 2
			Me.Timer1.Enabled = True
		End Sub

		Public Sub Close()
			'Abort, no control given
			If (Me.TargetContainer Is Nothing Or State = 4) Then Exit Sub
			State = 3
			Me.Timer1.Enabled = True
		End Sub

		Public Sub OpenFast()
			' Stopping the timer first keeps a later tick from moving the height. The jump raises
			' no Shifted.
			Me.Timer1.Enabled = False
			If (Me.TargetContainer IsNot Nothing) Then
				Me.TargetContainer.Height = Me.MaxHeight
			End If
			State = 1
		End Sub

		Public Sub CloseFast()
			Me.Timer1.Enabled = False
			If (Me.TargetContainer IsNot Nothing) Then
				Me.TargetContainer.Height = Me.MinHeight
			End If
			State = 4
		End Sub

		Public Sub Toogle()
			' State 2 means both opening and fully open, and 1 is fully open after OpenFast, so these close.
			If (Me.State = 2 OrElse Me.State = 1) Then
				Me.Close()
			Else
				Me.Open()
			End If
		End Sub
#End Region

#Region "#Region Public Properties"
		Public Property TargetContainer() As Control
			Get
				Return Me.myTargetContainer
			End Get
			Set(ByVal value As Control)
				Me.myTargetContainer = value
			End Set
		End Property

		Public Property MinHeight() As Integer
			Get
				Return Me.myMinHeight
			End Get
			Set(ByVal value As Integer)
				Me.myMinHeight = value
			End Set
		End Property

		Public Property MaxHeight() As Integer
			Get
				Return Me.myMaxHeight
			End Get
			Set(ByVal value As Integer)
				Me.myMaxHeight = value
			End Set
		End Property

#End Region


#Region "#Region Private Methods"

		Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick

			'Return if idle
			If (State = 0) Then
				Exit Sub
			End If

			'If ControlToShift is emtpy then abort
			If (Me.TargetContainer Is Nothing) Then
				Me.Timer1.Enabled = False
			Else
				Dim OldD As Integer = Me.TargetContainer.Height

				'State most be 2 = opening
				If (State = 2) Then
					' Height plus a Double step gives a Double, rounded when assigned. For
					' example, 100 + 4.8 gives 105.
					Me.TargetContainer.Height = Math.Min(Me.MaxHeight, Me.TargetContainer.Height + Me.increaseValue)

					'State most be 3 = closing
				ElseIf (State = 3) Then
					Me.TargetContainer.Height = Math.Max(Me.MinHeight, Me.TargetContainer.Height - Me.increaseValue)

				Else
					Me.Timer1.Enabled = False
				End If

				Dim NewD As Integer = Me.TargetContainer.Height - OldD
				' Positive while opening, negative while closing. A clamped tick with no change
				' raises nothing.
				If (NewD <> 0) Then RaiseEvent Shifted(Me, NewD)

				' The step grows 20% per tick: 4, 4.8, 5.76, 6.91. It is reset only at an end, so
				' a reversed animation keeps the accelerated step.
				Me.increaseValue *= 1.2

				' The end is detected by reaching either limit, whichever direction was running.
				If (Me.TargetContainer.Height = Me.MaxHeight) Then
					Me.Timer1.Enabled = False
					Me.increaseValue = 4
					Me.State = 2
				ElseIf (Me.TargetContainer.Height = Me.MinHeight) Then
					Me.Timer1.Enabled = False
					Me.increaseValue = 4
					Me.State = 4
				End If
			End If
		End Sub

#End Region

	End Class

End Namespace
