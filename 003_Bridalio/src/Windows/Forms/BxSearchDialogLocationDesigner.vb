' Serves as the designer for both search-dialog controls, allowing them to be moved and resized
' only horizontally, so their height cannot be dragged on the design surface.
Option Explicit On
Option Strict On

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxSearchDialogLocationDesigner
  Inherits System.Windows.Forms.Design.ControlDesigner

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
    Get
      Return System.Windows.Forms.Design.SelectionRules.Moveable Or System.Windows.Forms.Design.SelectionRules.RightSizeable Or _
          System.Windows.Forms.Design.SelectionRules.LeftSizeable Or System.Windows.Forms.Design.SelectionRules.Visible
    End Get
  End Property

End Class
End Namespace
