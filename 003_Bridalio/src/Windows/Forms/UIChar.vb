' Draws one monospaced character cell of a line through a cached bitmap. Paint runs
' PaintBackground, then PaintForeground. On a cache miss, the first creates the bitmap and fills
' the back color, and the second draws the glyph, stores the bitmap in the shared UICachedCharPool
' and marks it valid. On a pool hit, the first just takes the pooled bitmap. Changing the
' character or either color invalidates the cache, so the next paint rebuilds or refetches it.
Imports System.Drawing

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIChar
  Inherits BXUIElement

  Private m_CacheIsValid As Boolean
  Private m_cachedPicture As System.Drawing.Image

  Private m_Line As UILine
  Private m_Bounds As RectangleF

  Public ReadOnly Property Line() As UILine
    Get
      Return m_Line
    End Get
  End Property

  Public ReadOnly Property Bounds() As RectangleF
    Get
      Return Me.m_Bounds
    End Get
  End Property

  Protected Overrides Sub OnForecolorChanged()
    MyBase.OnForecolorChanged()
    Me.m_CacheIsValid = False
  End Sub

  Protected Overrides Sub OnBackcolorChanged()
    MyBase.OnBackcolorChanged()
    Me.m_CacheIsValid = False
  End Sub


  Private m_char As Char
  Public Property Ch() As Char
    Get
      Return Me.m_char
    End Get
    Set(ByVal value As Char)
      If Me.m_char <> value Then
        Me.m_char = value
        Me.m_CacheIsValid = False
      End If
    End Set
  End Property


  Public Sub LayoutBounds()
    Me.m_Bounds = m_Line.Bounds
    ' Chars Line monospaaced
    Me.m_Bounds.Width = CType(m_Line.ParentView.Hexeditor.CharSize.Width, Single)
    ' Offsets the cell by its index in the line, e.g. index 3 with 8-pixel chars adds 24; an index
    ' of -1 (not yet in the line) is clamped to no offset.
    Me.m_Bounds.X += Math.Max(m_Line.Chars.IndexOf(Me) * Me.m_Bounds.Width, 0.0F)
    Me.m_CacheIsValid = False
  End Sub


  ' paaintet seinen Background
  Public Overrides Sub Paint(ByVal e As PaintEventArgs)
    Me.PaintBackground(e)
    Me.PaintForeground(e)
  End Sub

  Private Sub PaintBackground(ByVal e As PaintEventArgs)
    ' When the cache is valid, the bitmap is reused and PaintForeground only blits it.
    If Me.m_CacheIsValid Then Exit Sub

    'Hole Pool
    Dim cachedCharPool = UICachedCharPool.GetSingleton()
    Dim rect = Me.Bounds
    Dim charSize = Size.Truncate(rect.Size)

    If cachedCharPool.Contains(charSize, Me.Backcolor, Me.ForeColor, Me.m_char) Then
      Me.m_cachedPicture = cachedCharPool.GetCachedImage(charSize, Me.Backcolor, Me.ForeColor, Me.m_char)
      Me.m_CacheIsValid = True
      Exit Sub
    End If

    ' Left invalid after filling so PaintForeground adds the glyph and registers the result in the
    ' pool; PaintForeground relies on this bitmap existing.
    Me.m_cachedPicture = New Bitmap(CInt(Me.m_Bounds.Width), CInt(Me.m_Bounds.Height), Imaging.PixelFormat.Format32bppArgb)

    Using g = Graphics.FromImage(Me.m_cachedPicture)

      Dim currentBackcolor = Me.Backcolor
      ' A clone is recolored so the view's shared brush keeps its own color.
      Using brush As SolidBrush = DirectCast(Me.m_Line.ParentView.ViewBrush.Clone(), SolidBrush)
        brush.Color = currentBackcolor
        g.FillRectangle(brush, New Rectangle(Point.Empty, Me.m_cachedPicture.Size))
      End Using
    End Using

  End Sub

  Private Sub PaintForeground(ByVal e As PaintEventArgs)
    If Not Me.m_CacheIsValid Then

      'Hole Pool
      Dim cachedCharPool = UICachedCharPool.GetSingleton()
      Dim rect = Me.Bounds
      Dim charSize = Size.Truncate(rect.Size)

      Using g = Graphics.FromImage(Me.m_cachedPicture)
        Using brush As SolidBrush = DirectCast(Me.m_Line.ParentView.ViewBrush.Clone(), SolidBrush)

          ' Whitespace cells keep only the background fill.
          If Not Char.IsWhiteSpace(Me.m_char) Then
            brush.Color = Me.ForeColor
            g.DrawString(Me.m_char, Me.m_Line.ParentView.DefaultFont, brush, New Rectangle(Point.Empty, Me.m_cachedPicture.Size), StringFormat.GenericTypographic)
          End If

        End Using
      End Using

      cachedCharPool.AddCachedImage(charSize, Me.Backcolor, Me.ForeColor, Me.m_char, Me.m_cachedPicture)
      Me.m_CacheIsValid = True
    End If

    e.Graphics.DrawImageUnscaled(Me.m_cachedPicture, Point.Truncate(Me.m_Bounds.Location))
  End Sub


  Public Sub New(ownerLine As UILine, ch As Char, forecolor As Color, backcolor As Color)
    MyBase.New(System.Drawing.Point.Empty)

    If ownerLine Is Nothing Then Throw New ArgumentNullException("ownerLine")

    Me.m_Line = ownerLine
    Me.m_char = ch
    Me.ForeColor = forecolor
    Me.Backcolor = backcolor
    ' Runs before the char is added to its line, so its index may be -1; the collection lays it
    ' out again on insertion.
    Me.LayoutBounds()
  End Sub

End Class
End Namespace
