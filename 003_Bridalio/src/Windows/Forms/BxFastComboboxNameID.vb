' A fast key/value combo box keyed by String with Integer values, visible to COM.
Imports System.Runtime.InteropServices

Namespace Windows.Forms
    <ComVisible(True)> _
    Public Class BxFastComboboxNameID
        Inherits BxFastKeyValueCombobox(Of String, Integer)
    End Class
End Namespace
