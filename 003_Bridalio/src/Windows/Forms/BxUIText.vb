' Rectangle element that draws a string inside its bounds with its own font, alignment and
' trimming. Text and Font changes go through their setters, which run an overridable hook and then
' raise a change event. Edited handlers can veto a text change before it is stored. Painting draws
' the string alone, in place of the base fill and border.
Imports System.Drawing.Text

Namespace Windows.Forms

  <System.Runtime.InteropServices.ComVisible(True)> _
  Public Class BxUIText
    Inherits BxUIRect

    Public Event Edited As EventHandler(Of System.ComponentModel.CancelEventArgs)
    Public Event TextChanged As EventHandler
    Public Event FontChanged As EventHandler

    Protected myFont As Font
    Public Property Font() As Font
      Get
        Return myFont
      End Get
      Set(ByVal value As Font)
        ' Fonts are compared by reference, so an equal but distinct Font still counts as a change.
        If myFont IsNot value Then
          myFont = value

          OnFontChanged()

          RaiseEvent FontChanged(Me, EventArgs.Empty)
        End If
      End Set
    End Property

    ''' <summary>
    ''' Replaces myFont with a copy in the given style. Only a font made here is released when it is
    ''' replaced; a font set through Font belongs to the caller.
    ''' </summary>
    Protected Sub SetFontStyle(ByVal style As FontStyle)
      Dim oldFont As Font = myFont
      myFont = New Font(myFont, style)
      If oldFont IsNot Nothing AndAlso oldFont Is myStyledFont Then oldFont.Dispose()
      myStyledFont = myFont
    End Sub
    Private myStyledFont As Font

    Public Property FontSize() As Single
      Get
        Return myFont.Size
      End Get
      Set(ByVal value As Single)
        ' The new size goes through the Font setter, so OnFontChanged and FontChanged run as for
        ' any other font change.
        If value <> myFont.Size Then
          Me.Font = New Font(Me.Font.FontFamily, value, Me.Font.Style)
        End If
      End Set
    End Property

    Protected myText As String

    Public Property Text() As String
      Get
        Return myText
      End Get
      Set(ByVal value As String)
        ' VB string comparison treats Nothing and an empty string as equal, so switching between
        ' them is not a change and raises nothing.
        If value <> myText Then
          Dim e As New System.ComponentModel.CancelEventArgs()

          ' Edited fires before the new text is stored; a handler that sets Cancel keeps the old
          ' text and skips both change notifications.
          RaiseEvent Edited(Me, e)

          If e.Cancel = False Then
            myText = value
            OnTextChanged()
            RaiseEvent TextChanged(Me, EventArgs.Empty)
          End If
        End If
      End Set
    End Property

    Public Sub New(ByVal aText As String, ByVal aLayoutArea As Rectangle)
      MyBase.New(aLayoutArea)
      ' A clone gives the element its own font instance rather than the shared system default.
      myFont = CType(SystemFonts.DefaultFont.Clone(), Font)

      ' Going through the setter runs OnTextChanged, including any override, during construction,
      ' unless aText is empty or Nothing.
      Me.Text = aText
    End Sub

    Dim myContentAlignment As ContentAlignment = ContentAlignment.TopLeft
    Property Alignment() As ContentAlignment
      Get
        Return myContentAlignment
      End Get
      Set(ByVal value As ContentAlignment)
        myContentAlignment = value
      End Set
    End Property

    Dim myTrimming As StringTrimming = StringTrimming.EllipsisCharacter
    Public Property Trimming() As StringTrimming
      Get
        Return myTrimming
      End Get
      Set(ByVal value As StringTrimming)
        myTrimming = value
      End Set
    End Property

    Public Overrides Sub PaintZeroBased(ByVal g As Graphics)
      Dim rect As Rectangle = Me.Bounds
      rect.Location = Point.Empty

      Using b = Me.CreateBrush
        Using sFormat As New StringFormat
          ' ContentAlignment holds both directions, so it is split into the horizontal and
          ' vertical parts that StringFormat takes separately.
          sFormat.Alignment = UIUtil.ContentAlignment2Alignment(Me.Alignment)
          sFormat.LineAlignment = UIUtil.ContentAlignment2LineAlignment(Me.Alignment)
          sFormat.Trimming = myTrimming
          g.DrawString(myText, myFont, b, rect, sFormat)
        End Using
      End Using
    End Sub

    Protected Overridable Sub OnTextChanged()
    End Sub

    Protected Overridable Sub OnFontChanged()
    End Sub

  End Class
End Namespace
