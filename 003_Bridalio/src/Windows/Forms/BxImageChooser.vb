' Shows one image at a time from an assigned ImageList, and the left and right buttons step
' through it. Both the ImageList setter and the buttons go through SelectedIndex. That setter
' clamps the index, refreshes the picture box and raises SelectedIndexChanged only on a real
' change. An empty or absent list forces the index to -1 and clears the picture.
Imports System.Drawing

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxImageChooser

  Public Event SelectedIndexChanged As EventHandler

  ''' <summary>
  ''' Size of the picture box control, not of the image it currently shows.
  ''' </summary>
  Public ReadOnly Property PictureSize() As Size
    Get
      Return PictureBoxImage.Size
    End Get
  End Property


  Private myImageList As ImageList
  Public Property ImageList() As ImageList
    Get
      Return myImageList
    End Get
    Set(ByVal value As ImageList)
      If myImageList IsNot value Then
        myImageList = value
        If myImageList Is Nothing OrElse myImageList.Images.Count = 0 Then
          Me.SelectedIndex = -1
        Else
          Me.SelectedIndex = 0
        End If
        ' Needed because the SelectedIndex setter refreshes only on change: swapping one non-empty
        ' list for another leaves the index at 0, and without this call the old picture would
        ' stay.
        UpdatePictureBox()
      End If
    End Set
  End Property


  Private mySelectedIndex As Integer
  Public Property SelectedIndex() As Integer
    Get
      Return mySelectedIndex
    End Get
    Set(ByVal value As Integer)
      ' This compares the clamped value, so a request past either end raises no
      ' SelectedIndexChanged when the clamped index stays the same.
      Dim newIndex As Integer
      If myImageList Is Nothing OrElse myImageList.Images.Count = 0 Then
        newIndex = -1
      Else
        newIndex = Math.Max(0, Math.Min(Me.myImageList.Images.Count - 1, value))
      End If
      If mySelectedIndex <> newIndex Then
        mySelectedIndex = newIndex

        UpdatePictureBox()

        RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
      End If
    End Set
  End Property

  Public Sub New()
    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()
  End Sub

  Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonLeft.Click, ButtonRight.Click
    If sender Is Me.ButtonLeft Then
      Me.SelectedIndex -= 1
    ElseIf sender Is Me.ButtonRight Then
      Me.SelectedIndex += 1
    End If
  End Sub


  Private Sub UpdatePictureBox()
    Dim oldImage As Image = Me.PictureBoxImage.Image
    If Me.SelectedIndex = -1 Then
      Me.PictureBoxImage.Image = Nothing
    Else
      Me.PictureBoxImage.Image = Me.myImageList.Images(Me.SelectedIndex)
    End If
    ' Disposed only after the new image is assigned, so the box never holds a disposed image.
    If oldImage IsNot Nothing Then oldImage.Dispose()
  End Sub

End Class
End Namespace
