' A ListBox that draws its own rows, where each BxImageListBoxItem shows an optional icon from the
' ImageList followed by its text, greyed when disabled. Because DrawMode is OwnerDrawVariable,
' OnMeasureItem sets each row to the image height before OnDrawItem paints it. Items of any other
' type, or a paint call with no item, end in a catch block that writes plain text only.
' BxImageListBoxItem is a plain data holder whose ToString returns its text.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxImageListBox
    Inherits ListBox

    'hold ImageList
    Private mImageList As New ImageList

    'expose ImageList
    Public Property ImageList() As ImageList
        Get
            Return mImageList
        End Get
        Set(ByVal Value As ImageList)
            mImageList = Value
        End Set
    End Property

    'constructor
    Public Sub New()

        'set DrawMode to OwnerDraw
        DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable

    End Sub

    'paints each item
    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)

        'draw background
        e.DrawBackground()
        e.DrawFocusRectangle()

        'local variables
        Dim myItem As New BxImageListBoxItem
        Dim mySize As New Size
        ' Holds the vertical start of the text, centered in the row and raised one pixel; e.g. row
        ' height 16 and font height 13 give Top + 1.5 - 1 = Top + 0.5.
        Dim textPosX As Single

        'get size of image
        mySize = mImageList.ImageSize

        'get item rectangle
        Dim myRect As New Rectangle
        myRect = e.Bounds

        'set text y position
        textPosX = (((myRect.Height - Font.Height) / 2) + myRect.Top) - 1

        'first put dummy code to catch item's that do not cast as BxImageListBoxItem in the list!
        Try
            'set ForeColor based on enabled/disabled status
            Dim myForeColor As Color = e.ForeColor

            'get item
            myItem = CType(Items(e.Index), BxImageListBoxItem)
            ' Disabled items are drawn in light grey in place of e.ForeColor, also when selected.
            If myItem.Enabled = False Then
                myForeColor = Color.LightGray
            End If

            'draw item
            Using myBrush As Brush = New SolidBrush(myForeColor)
                ' ImageIndex -1 means no image: the text then starts at the row's left edge and
                ' top, without the centering used beside an icon.
                If myItem.ImageIndex <> -1 Then
                    ImageList.Draw(e.Graphics, myRect.Left, myRect.Top, myItem.ImageIndex)
                    e.Graphics.DrawString(myItem.Text, e.Font, myBrush, myRect.Left + mySize.Width, textPosX)
                Else
                    e.Graphics.DrawString(myItem.Text, e.Font, myBrush, myRect.Left, myRect.Top)
                End If
            End Using
        Catch ex As Exception
            'exception handling...
            If e.Index >= 0 Then
                ' Reached when the cast fails or drawing throws; the entry is written with its
                ' ToString in the normal fore color.
                Using fallbackBrush As Brush = New SolidBrush(e.ForeColor)
                    e.Graphics.DrawString(Items(e.Index).ToString, e.Font, fallbackBrush, myRect.Left, myRect.Top)
                End Using
            Else
                ' A negative index means there is no item to draw; Items(-1) threw, so the
                ' control's own Text is drawn.
                Using fallbackBrush As Brush = New SolidBrush(e.ForeColor)
                    e.Graphics.DrawString(Me.Text, e.Font, fallbackBrush, myRect.Left, myRect.Top)
                End Using
            End If
        End Try

        'call base
        MyBase.OnDrawItem(e)

    End Sub

    'change the item height to the one of the ImageList
    Protected Overrides Sub OnMeasureItem(ByVal e As System.Windows.Forms.MeasureItemEventArgs)
        ' Each row gets the image height, whatever the font size.
        e.ItemHeight = mImageList.ImageSize.Height
    End Sub

End Class


<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxImageListBoxItem

    Private mText As String
    ''' <summary>
    ''' -1 is the no-image value that OnDrawItem checks before drawing an icon.
    ''' </summary>
    Private mImageIndex As Integer = -1

    Private mTag As Object
    ''' <summary>
    ''' Read by BxImageListBox.OnDrawItem to grey out the item.
    ''' </summary>
    Private mEnabled As Boolean = True

    Public Property Text() As String
        Get
            Return mText
        End Get
        Set(ByVal Value As String)
            mText = Value
        End Set
    End Property


    Public Property ImageIndex() As Integer
        Get
            Return mImageIndex
        End Get
        Set(ByVal Value As Integer)
            mImageIndex = Value
        End Set
    End Property

    Public Property Tag() As Object
        Get
            Return mTag
        End Get
        Set(ByVal Value As Object)
            mTag = Value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return mEnabled
        End Get
        Set(ByVal Value As Boolean)
            mEnabled = Value
        End Set
    End Property

    'empty constructor
    Public Sub New()
        ' Starts as an empty string; the other constructors store the passed text as given,
        ' Nothing included.
        mText = ""
    End Sub

    'text only constructor
    Public Sub New(ByVal [text] As String)
        Me.mText = [text]
    End Sub

    'text and imageindex constructor
    Public Sub New(ByVal [text] As String, ByVal [imageIndex] As Integer)
        Me.mText = [text]
        Me.mImageIndex = [imageIndex]
    End Sub

    'text, imageindex and tag constructor
    Public Sub New(ByVal [text] As String, ByVal [imageIndex] As Integer, ByVal [tag] As Object)
        Me.mText = [text]
        Me.mImageIndex = [imageIndex]
        Me.mTag = [tag]
    End Sub

    'text, imageindex, tag and enabled constructor
    Public Sub New(ByVal [text] As String, ByVal [imageIndex] As Integer, ByVal [tag] As Object, ByVal [enabled] As Boolean)
        Me.mText = [text]
        Me.mImageIndex = [imageIndex]
        Me.mTag = [tag]
        Me.mEnabled = [enabled]
    End Sub

    'Overridden ToString
    Public Overrides Function ToString() As String
        Return mText
    End Function

End Class
End Namespace
