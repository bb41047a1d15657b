' Hosts a BxPercentProgressBar inside a tool strip or status strip. The constructor hands a new
' bar to ToolStripControlHost and keeps a typed reference to it. Value reads and writes straight
' through to that bar.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Imports Bridalio.Localizer

Namespace Windows.Forms
 <DesignTimeVisible(True)> _
 <ToolStripItemDesignerAvailability(ToolStripItemDesignerAvailability.StatusStrip Or ToolStripItemDesignerAvailability.ToolStrip)> _
 <System.Drawing.ToolboxBitmap(GetType(ToolStripProgressBar))> _
 <System.Runtime.InteropServices.ComVisible(True)> _
 Public Class BxToolStripProgressbar
  Inherits ToolStripControlHost


  Private myHostedProgressbar As BxPercentProgressBar

  ''' <summary>
  ''' Hidden from the property grid; callers use it to reach the hosted bar's own members.
  ''' </summary>
  <Browsable(False)>
  Public ReadOnly Property HostedProgressbar() As BxPercentProgressBar
   Get
    Return Me.myHostedProgressbar
   End Get
  End Property

  Public Property Value() As Integer
   Get
    Return Me.myHostedProgressbar.Value
   End Get
   Set(ByVal value As Integer)
    Me.myHostedProgressbar.Value = value
   End Set
  End Property

  Public Sub New()
   MyBase.New(New BxPercentProgressBar(), "PercentProgressbar")
   ' Control returns the instance passed to the base constructor, so this cast matches its type.
   myHostedProgressbar = CType(Me.Control, BxPercentProgressBar)
  End Sub

 End Class
End Namespace
