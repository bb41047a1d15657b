' List entry that pairs a font family with a monospace flag; ToString returns the family name,
' which a ComboBox shows as the item text.
Imports System.Runtime.InteropServices

Namespace Windows.Forms

<ComVisible(True)> Public Class BxFontComboboxItem
    Public Family As FontFamily
    Public IsMonospaced As Boolean

    Public Sub New(ByVal familyValue As FontFamily, ByVal monospaced As Boolean)
        Family = familyValue
        IsMonospaced = monospaced
    End Sub

    Public Overrides Function ToString() As String
        Return Family.Name
    End Function
End Class

End Namespace
