Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Localizer

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class WordLengthComboBox
    Inherits ComboBox
    Implements ILanguageObserver

    ''' <summary>
    ''' The only <see cref="BxWordLength"/>s, that can be chosen.
    ''' </summary>
    ''' <remarks></remarks>
    Private WordLengths As BxWordLength() = {BxWordLength.Int8, BxWordLength.Int16, BxWordLength.Int32, BxWordLength.Int64}

    ''' <summary>
    ''' Makes it possible to encapsulate the logic between <see cref="BxWordLength"/>s and their representation in the underlying comboBox.
    ''' </summary>
    ''' <value>The new word length. This must be one of the given values in <see cref="WordLengths"/>.</value>
    ''' <returns>The currently selected word length.</returns>
    ''' <remarks></remarks>
    Public Property WordLength() As BxWordLength
        Get
            ' With no selection SelectedIndex is -1; clamping to 0 makes the getter return Int8
            ' instead of throwing.
            Return WordLengths(Math.Max(Me.SelectedIndex, 0))
        End Get
        Set(value As BxWordLength)
            ' A value not in WordLengths gives index -1, which clears the selection; the getter
            ' then reports Int8.
            Me.SelectedIndex = Array.IndexOf(WordLengths, value)
        End Set
    End Property

    Public Sub New()
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>
    ''' Hides the items to avoid issues when modifying the items.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads ReadOnly Property Items() As System.Windows.Forms.ComboBox.ObjectCollection
        Get
            Return MyBase.Items
        End Get
    End Property

    Public Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        Dim byteString As String = StringProvider.Strings.Common.Byte_
        Dim previousIndex As Integer = Math.Max(MyBase.SelectedIndex, 0)

        BeginUpdate()

        MyBase.Items.Clear()
        ' Item order must match WordLengths, because the index is the only link between an entry
        ' and its word length.
        MyBase.Items.AddRange({String.Format("1 {0}", byteString), String.Format("2 {0}", byteString), String.Format("4 {0}", byteString), String.Format("8 {0}", byteString)})

        EndUpdate()

        ' Rebuilding the list drops the previous choice, so it is restored after a language change
        ' (1 byte when nothing was selected yet).
        MyBase.SelectedIndex = previousIndex
    End Sub

End Class
End Namespace
