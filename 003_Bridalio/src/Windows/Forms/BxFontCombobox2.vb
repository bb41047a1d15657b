' ComboBox subclass that only adds a FontFamily property kept in a plain backing field and
' declares a FontComboboxReady event.
Imports System.Runtime.InteropServices

Namespace Windows.Forms

<ComVisible(True)> Public Class BxFontCombobox2
    Inherits ComboBox

    Public Event FontComboboxReady As EventHandler

    Private _SelectedFamilyName As FontFamily

    Public Property SelectedFamilyName As FontFamily
        Get
            Return _SelectedFamilyName
        End Get
        Set(value As FontFamily)
            _SelectedFamilyName = value
        End Set
    End Property
End Class

End Namespace
