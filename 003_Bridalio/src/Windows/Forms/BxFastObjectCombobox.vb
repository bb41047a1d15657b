' Fast combo box whose items are plain Object values, visible to COM.
Imports System.Runtime.InteropServices

Namespace Windows.Forms
    <ComVisible(True)> _
Public Class BxFastObjectCombobox
        Inherits BxFastCombobox(Of Object)

    End Class
End Namespace
