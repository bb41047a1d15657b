' Fixes the fast combo box's item type to String and exposes it to COM.
Imports System.Runtime.InteropServices

Namespace Windows.Forms
    <ComVisible(True)> _
    Public Class BxFastComboBoxString
        Inherits BxFastCombobox(Of String)

    End Class
End Namespace
