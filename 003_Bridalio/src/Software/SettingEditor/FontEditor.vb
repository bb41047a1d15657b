' Edits a font setting. SampleLabel holds the chosen font, FontNameLabel shows its description,
' and FontConverter turns the font to and from the stored string. Font changes from the dialog,
' LoadEditData or Clone reach SampleLabel_FontChanged. That handler marks the editor modified,
' refreshes the name label and raises ChangedProperty through OnChangedProperty.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.CodeDom
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports Bridalio.Software.TypeConverter

Namespace Software.SettingEditor
Public Class FontEditor
  Implements ITypeEditor

  Private IsModified As Boolean

  Private Sub ChangeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeButton.Click

    Using fontDialog As New FontDialog
      ' The dialog opens on the current font, so the user starts from it. Cancelling leaves
      ' SampleLabel untouched, so no change event fires.
      fontDialog.Font = SampleLabel.Font
      If fontDialog.ShowDialog() = DialogResult.OK Then
        SampleLabel.Font = fontDialog.Font
      End If
    End Using
  End Sub

  Public Event ChangedProperty(ByVal sender As System.Object, ByVal e As System.EventArgs) Implements ITypeEditor.ChangedProperty
  Public Overridable Function Clone() As ITypeEditor Implements ITypeEditor.Clone
    Dim neu As New FontEditor
    neu.SampleLabel.Font = SampleLabel.Font
    Return neu
  End Function

  Public Overridable Function GetEditData() As String Implements ITypeEditor.GetEditData
    Return FontConverter.ToDBString(SampleLabel.Font)
  End Function

  ''' <summary>
  ''' If the extract fails, SampleLabel keeps its current font. FontNameLabel is refreshed either way, so it
  ''' always names the font in use.
  ''' </summary>
  Public Overridable Sub LoadEditData(ByVal data As String) Implements ITypeEditor.LoadEditData
    Try
      SampleLabel.Font = FontConverter.Extract(data)
    Catch ex As Exception
      'nothing to initialize 
    End Try
    FontNameLabel.Text = SampleLabel.Font.ToString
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
  Private Sub SampleLabel_FontChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SampleLabel.FontChanged
    IsModified = True
    FontNameLabel.Text = SampleLabel.Font.ToString
    OnChangedProperty(EventArgs.Empty)
  End Sub

  ''' <summary>
  ''' Derived editors can raise ChangedProperty through this method, because a Visual Basic event
  ''' can only be raised from its declaring class.
  ''' </summary>
  Protected Sub OnChangedProperty(ByVal e As EventArgs)
    RaiseEvent ChangedProperty(Me, e)
  End Sub

End Class
End Namespace
