' Pairs a Graphics surface with its own FastRenderer, so painting code can pass both together and
' build PaintEventArgs for any sub-rectangle of that same surface.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Namespace Windows.Forms
	<ComVisible(True)>  _
	Public Class RenderingContext
#Region "Members"
		<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
		Private mGraphics As Graphics
		<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
		Private mRenderer As FastRenderer
#End Region

#Region "Properties"
		Public Overloads ReadOnly Property Renderer() As IFastRenderer
			<System.Diagnostics.DebuggerStepThrough()> _
			Get
				Return mRenderer
			End Get
		End Property

		Public Overloads ReadOnly Property Graphics() As Graphics
			<System.Diagnostics.DebuggerStepThrough()> _
			Get
				Return mGraphics
			End Get
		End Property
#End Region

#Region "Cto"
		''' <summary>
		''' The Graphics is stored as given and is not disposed here. Creating a FastRenderer also
		''' resets the shared visual-style renderers.
		''' </summary>
		Public Sub New(ByVal g As Graphics)
			mRenderer = New FastRenderer
			mGraphics = g
		End Sub
#End Region

#Region "Methods"
		''' <summary>
		''' The stored Graphics is wrapped together with bounds, which becomes the clip rectangle of
		''' the event arguments.
		''' </summary>
		Public Overloads Function CreatePaintEventArgs(ByVal bounds As Rectangle) As PaintEventArgs
			Return New PaintEventArgs(Graphics, bounds)
		End Function
#End Region

	End Class
End Namespace
