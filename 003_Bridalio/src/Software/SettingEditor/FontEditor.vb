Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.CodeDom
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports Bridalio.Software.TypeConverter

Namespace Software.SettingEditor
Public Class FontEditor
  Implements ITypeEditor

  Private IsModified As Boolean

  ''' <summary>
  ''' Cancelling the dialog leaves the font untouched, so no change is reported.
  ''' </summary>
  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    Using n As New FontDialog
      n.Font = Label2.Font
      If n.ShowDialog() = DialogResult.OK Then
        Label2.Font = n.Font
      End If
    End Using
  End Sub

  Public Event ChangedProperty(ByVal sender As System.Object, ByVal e As System.EventArgs) Implements ITypeEditor.ChangedProperty
  Public Overridable Function Clone() As ITypeEditor Implements ITypeEditor.Clone
    Dim neu As New FontEditor
    neu.Label2.Font = Label2.Font
    Return neu
  End Function

  Public Overridable Function GetEditData() As String Implements ITypeEditor.GetEditData
    Return FontConverter.ToDBString(Label2.Font)
  End Function

  ''' <summary>
  ''' If the extract fails, Label2 keeps its current font. Label1 is refreshed either way, so it
  ''' always names the font in use.
  ''' </summary>
  Public Overridable Sub LoadEditData(ByVal data As String) Implements ITypeEditor.LoadEditData
    Try
      Label2.Font = FontConverter.Extract(data)
    Catch ex As Exception
      'nothing to initialize 
    End Try
    Label1.Text = Label2.Font.ToString
  End Sub

  Public Property Modified() As Boolean Implements ITypeEditor.Modified
    Get
      Return IsModified
    End Get
    Set(ByVal value As Boolean)
      IsModified = value
    End Set
  End Property

  ''' <summary>
  ''' fire the changedProperty event
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  Private Sub Label2_FontChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.FontChanged
    ' This also runs when LoadEditData or Clone changes the font, so a load can leave Modified
    ' True.
    IsModified = True
    Label1.Text = Label2.Font.ToString
    OnChangedProperty(EventArgs.Empty)
  End Sub

  Protected Sub OnChangedProperty(ByVal e As EventArgs)
    RaiseEvent ChangedProperty(Me, e)
  End Sub

End Class
End Namespace
