Namespace Software.SettingEditor
Public Class IntegerEditor
  Implements ITypeEditor 'must implement the ITypeEditor interface


  'the ChangedPropertyChanged EventHandler is needed to detect that the text in this AddOn was edited
  'ChangedProperty is triggered by the BxHexDecBox EventHandler. And itself triggers the ChangedProperty event in the PropertieEditor UserControl
  Public Event ChangedProperty(ByVal sender As System.Object, ByVal e As System.EventArgs) Implements ITypeEditor.ChangedProperty


  Public Function Clone() As ITypeEditor Implements ITypeEditor.Clone
    Dim n As New IntegerEditor
    ' Only the value is copied.
    n.ValueBox.IntValue = ValueBox.IntValue
    Return n
  End Function

  ' Create a formatted string from the current value to save it to the Db 
  Public Function GetEditData() As String Implements ITypeEditor.GetEditData
    Return TypeConverter.IntegerConverter.ToDBString(ValueBox.IntValue)
  End Function

  Public Sub LoadEditData(ByVal data As String) Implements ITypeEditor.LoadEditData
    ' There is no Try here as in the other editors, so an exception from Extract reaches the
    ' caller.
    ValueBox.IntValue = TypeConverter.IntegerConverter.Extract(data)
  End Sub

  ''' <summary>
  ''' The modified state lives in ValueBox. Reading or resetting it goes straight to that box.
  ''' </summary>
  Public Property Modified() As Boolean Implements ITypeEditor.Modified
    Get
      Return ValueBox.Modified
    End Get
    Set(ByVal value As Boolean)
      ValueBox.Modified = value
    End Set
  End Property

  Private Sub ValueBox_ModifiedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles ValueBox.ModifiedChanged
    ' Only a change to True is reported. Resetting Modified to False raises no ChangedProperty.
    If ValueBox.Modified Then
      ' The BxHexDecBox is no UserControl
      ' So we trigger the ChangedProperty event with this UserControl as sender
      ' and pass the e as argument
      RaiseEvent ChangedProperty(Me, e)
    End If
  End Sub

End Class

End Namespace
