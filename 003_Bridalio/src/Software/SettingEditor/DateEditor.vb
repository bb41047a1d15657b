' Edits a date setting with a date picker and converts its value to and from the stored string
' through DateConverter. Picker changes from the user or from LoadEditData mark the editor
' modified and raise ChangedProperty.
Imports Bridalio.Software.TypeConverter

Namespace Software.SettingEditor
Public Class DateEditor
    Implements ITypeEditor

  Public Event ChangedProperty(ByVal sender As System.Object, ByVal e As System.EventArgs) Implements ITypeEditor.ChangedProperty


  Public Function Clone() As ITypeEditor Implements ITypeEditor.Clone
    Dim n As New DateEditor
    n.DatePicker.Value = DatePicker.Value
    Return n
  End Function


  Public Function GetEditData() As String Implements ITypeEditor.GetEditData
    Return DateConverter.ToDBString(DatePicker.Value)
  End Function

  Public Sub LoadEditData(ByVal data As String) Implements ITypeEditor.LoadEditData
    Try
      ' If the string cannot be extracted, the picker keeps its previous date and no change event
      ' fires.
      DatePicker.Value = DateConverter.Extract(data)
    Catch ex As Exception
      'nix initialisieren
    End Try
  End Sub

  Private _modified As Boolean
  Public Property Modified() As Boolean Implements ITypeEditor.Modified
    Get
      Return _modified
    End Get
    Set(ByVal value As Boolean)
      _modified = value
    End Set
  End Property


  Private Sub DatePicker_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles DatePicker.ValueChanged
    _modified = True
    RaiseEvent ChangedProperty(Me, e)
  End Sub

End Class
End Namespace
