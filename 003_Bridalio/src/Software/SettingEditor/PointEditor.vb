' Reuses the size editor's two boxes as X and Y positions. Clone is overridden so each copy is a
' PointEditor holding both values.
Namespace Software.SettingEditor
Public Class PointEditor
  Inherits SizeEditor
  Public Overrides Function Clone() As ITypeEditor
    Dim n As New PointEditor
    n.BxHexDecBox1.IntValue = BxHexDecBox1.IntValue
    n.BxHexDecBox2.IntValue = BxHexDecBox2.IntValue
    Return n
  End Function
  Public Sub New()
    Label2.Text = "X-Position"
    Label3.Text = "Y-Position"
  End Sub

End Class
End Namespace
