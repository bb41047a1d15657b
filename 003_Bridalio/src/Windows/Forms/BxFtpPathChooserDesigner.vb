' Limits design-time resizing of the path chooser to its width by dropping the vertical sizing
' handles.
Imports System.ComponentModel

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxFtpPathChooserDesigner
    Inherits System.Windows.Forms.Design.ControlDesigner

    Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
        Get
            Dim myRules As System.Windows.Forms.Design.SelectionRules
            myRules = MyBase.SelectionRules
            ' Only the top and bottom flags are cleared; every other inherited rule stays as the
            ' base designer set it.
            myRules = myRules And Not (System.Windows.Forms.Design.SelectionRules.TopSizeable Or System.Windows.Forms.Design.SelectionRules.BottomSizeable)
            Return myRules
        End Get
    End Property
End Class
End Namespace
