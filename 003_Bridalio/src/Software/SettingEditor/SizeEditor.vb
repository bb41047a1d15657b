Namespace Software.SettingEditor
''' <summary>
''' Edits two numbers, width and height, stored as "width;height". PointEditor relabels them X and Y.
''' </summary>
Public Class SizeEditor
  Inherits System.Windows.Forms.UserControl
  Implements ITypeEditor

  ''' <summary>
  ''' Fixed layout: the labels sit at y 3 and 45 and the boxes at y 19 and 61, all within the 137 by
  ''' 90 size set in New.
  ''' </summary>
  Protected Friend WithEvents Label2 As New System.Windows.Forms.Label With {.Text = "Breite", .Location = New System.Drawing.Point(0, 3), .AutoSize = True}
  Protected Friend WithEvents Label3 As New System.Windows.Forms.Label With {.Text = "Höhe", .Location = New System.Drawing.Point(0, 45), .AutoSize = True}
  Protected Friend WithEvents BxHexDecBox1 As New Bridalio.Windows.Forms.BxHexDecBox With {.Location = New System.Drawing.Point(0, 19), .Size = New System.Drawing.Size(134, 20)}
  Protected Friend WithEvents BxHexDecBox2 As New Bridalio.Windows.Forms.BxHexDecBox With {.Location = New System.Drawing.Point(0, 61), .Size = New System.Drawing.Size(134, 20)}

  Public Event ChangedProperty(ByVal sender As System.Object, ByVal e As System.EventArgs) Implements ITypeEditor.ChangedProperty

  Public Sub New()
    ' The field initialisers create the controls, so New only adds them and sets the size.
    Controls.AddRange(New System.Windows.Forms.Control() {Label2, BxHexDecBox1, Label3, BxHexDecBox2})
    Size = New System.Drawing.Size(137, 90)
  End Sub

  Public Overridable Function Clone() As ITypeEditor Implements ITypeEditor.Clone
    ' Only the two values are copied into a new editor; the handlers attached to this editor's
    ' ChangedProperty are not carried over.
    Dim n As New SizeEditor
    n.BxHexDecBox1.IntValue = BxHexDecBox1.IntValue
    n.BxHexDecBox2.IntValue = BxHexDecBox2.IntValue
    Return n
  End Function

  Public Function GetEditData() As String Implements ITypeEditor.GetEditData
    ' The text comes from IntegerArrayConverter in "width;height" form, so width 100 and height 50
    ' give "100;50".
    Return TypeConverter.IntegerArrayConverter.ToDBString(New Integer() {BxHexDecBox1.IntValue, BxHexDecBox2.IntValue})
  End Function

  Public Sub LoadEditData(ByVal data As String) Implements ITypeEditor.LoadEditData
    ' Needs at least two numbers: with fewer, v(1) throws IndexOutOfRangeException, and any beyond
    ' two are ignored.
    Dim v As Integer() = TypeConverter.IntegerArrayConverter.Extract(data)
    BxHexDecBox1.IntValue = v(0)
    BxHexDecBox2.IntValue = v(1)
  End Sub

  Public Property Modified() As Boolean Implements ITypeEditor.Modified
    Get
      ' True if either box is modified; the setter sets or clears both flags together.
      Return BxHexDecBox1.Modified OrElse BxHexDecBox2.Modified
    End Get
    Set(ByVal value As Boolean)
      BxHexDecBox1.Modified = value
      BxHexDecBox2.Modified = value
    End Set
  End Property

  Private Sub BxHexDecBox_ModifiedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles BxHexDecBox1.ModifiedChanged, BxHexDecBox2.ModifiedChanged
    ' ChangedProperty is raised only when a box becomes modified, not when its flag is cleared, so
    ' resetting Modified reports no change.
    If CType(sender, Bridalio.Windows.Forms.BxHexDecBox).Modified Then
      RaiseEvent ChangedProperty(Me, e)
    End If
  End Sub

End Class
End Namespace
