' Design-time behaviour for the number box that limits its handles to moving and left or right
' sizing. Top and bottom sizing are left out, so the height cannot be dragged in the designer.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxNumberBoxDesigner
    Inherits System.Windows.Forms.Design.ControlDesigner

    Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
        Get
            Return Design.SelectionRules.Visible Or _
                   Design.SelectionRules.Moveable Or _
                   Design.SelectionRules.LeftSizeable Or _
                   Design.SelectionRules.RightSizeable

        End Get
    End Property
End Class
End Namespace
