' Allows a BxHeadline to be moved and resized only sideways on a design surface. Top and bottom
' sizing handles are left out, so its height cannot be dragged.
Imports System.Drawing.Design
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.Design
Namespace Windows.Forms
<ComVisible(True)> _
Public Class BxHeadlineDesigner
    Inherits ControlDesigner

    Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
        Get

            Dim rules As System.Windows.Forms.Design.SelectionRules
            rules = System.Windows.Forms.Design.SelectionRules.Moveable Or System.Windows.Forms.Design.SelectionRules.Visible

            rules = rules Or System.Windows.Forms.Design.SelectionRules.LeftSizeable Or System.Windows.Forms.Design.SelectionRules.RightSizeable

            Return rules
        End Get
    End Property



End Class
End Namespace
