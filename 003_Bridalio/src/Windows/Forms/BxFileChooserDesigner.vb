' Designer that removes the top and bottom sizing handles from whatever the base allows, so on the
' design surface the control can change width but not height.
Imports System.Runtime.InteropServices

Namespace Windows.Forms

<ComVisible(True)> Public Class BxFileChooserDesigner
    Inherits System.Windows.Forms.Design.ControlDesigner

    Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
        Get
            Return MyBase.SelectionRules And (Not (System.Windows.Forms.Design.SelectionRules.TopSizeable Or System.Windows.Forms.Design.SelectionRules.BottomSizeable))
        End Get
    End Property
End Class

End Namespace
