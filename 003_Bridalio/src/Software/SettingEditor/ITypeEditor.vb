Namespace Software.SettingEditor
''' <summary>
''' An editor control for one setting type: it loads the stored text, hands back the edited text
''' and reports each change with ChangedProperty.
''' </summary>
Public Interface ITypeEditor
  Event ChangedProperty(ByVal sender As System.Object, ByVal e As System.EventArgs)
  Function Clone() As ITypeEditor
  Function GetEditData() As String
  Sub LoadEditData(ByVal data As String)
  Property Modified() As Boolean
End Interface
End Namespace
