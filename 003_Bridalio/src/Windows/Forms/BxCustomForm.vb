' A COM-visible subclass of BxForm that adds no members of its own.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports System.Windows.Forms.Design


Namespace Windows.Forms
<ComVisible(True)> _
    Public Class BxCustomForm
    Inherits BxForm

End Class
End Namespace
