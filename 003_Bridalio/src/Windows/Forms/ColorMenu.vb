' Builds a drop-down menu with one ColorMenuItem for each public static Color property, ordered
' from darkest to brightest. The menu supplies its own ColorMenuPopup and names ColorMenuItem as
' its child type. Activating an item hands its color to the parent ColorMenu, which raises
' ColorSelected with a ColorChangedEventArgs. SetBounds lays out an item and keeps a swatch
' rectangle inset by 3 pixels in colorBounds.
Imports System
Imports SOLNOZO.SandBar
Imports System.Drawing
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Namespace Windows.Forms
  <ComVisible(True)> _
  Public Class ColorMenu
    Inherits DropDownMenuItem

    ' Constructors
    Public Sub New()
      ' Reflection collects the named colors as static properties of Color.
      Dim colorProps = GetType(Color).GetProperties(BindingFlags.Static Or BindingFlags.Public)
      Dim colors(colorProps.Length - 1) As Color
      Dim brightness(colorProps.Length - 1) As Single

      Dim i As Integer
      For i = 0 To colorProps.Length - 1
        ' Nothing as the target and an empty index array read a static, non-indexed property.
        colors(i) = CType(colorProps(i).GetValue(Nothing, New Object() {}), Color)
        brightness(i) = colors(i).GetBrightness()
      Next i

      ' Sorts brightness ascending and reorders colors in step, e.g. Black (brightness 0) ends up
      ' before White (brightness 1).
      Array.Sort(brightness, colors)

      For Each itemColor As Color In colors
        Dim menuItem = New ColorMenuItem()
        menuItem.Color = itemColor
        Items.Add(menuItem)
      Next itemColor
    End Sub

    Public Event ColorSelected As EventHandler(Of ColorChangedEventArgs)

    Protected Friend Overrides Function CreatePopupMenu(ByVal host As IPopupMenuHost) As PopupMenu
      Return New ColorMenuPopup(Me, host)
    End Function

    Protected Friend Overrides ReadOnly Property DefaultChildType() As Type
      Get
        Return GetType(ColorMenuItem)
      End Get
    End Property

    Friend Sub OnColorSelected(ByVal e As ColorChangedEventArgs)
      RaiseEvent ColorSelected(Me, e)
    End Sub
  End Class

  <ComVisible(True)>
  Public Class ColorChangedEventArgs
    Inherits EventArgs

    Public ReadOnly Property Color() As Drawing.Color
      Get
        Return mColor
      End Get
    End Property

    Private mColor As Drawing.Color

    Public Sub New(ByVal color As Drawing.Color)
      mColor = color
    End Sub
  End Class

  <ComVisible(True)> _
  Public Class ColorMenuItem
    Inherits MenuButtonItem

    ' Fields
    Private mColor As Color
    ''' <summary>
    ''' Set by SetBounds.
    ''' </summary>
    Friend colorBounds As Rectangle

    ' Constructors
    Public Sub New()
      mColor = Color.Black
    End Sub

    ''' <summary>
    ''' Returning False keeps the designer from serializing the tooltip, which is derived from the
    ''' color anyway.
    ''' </summary>
    Private Function ShouldSerializeToolTipText() As Boolean
      Return False
    End Function

    ' Properties
    Public Property Color() As Drawing.Color
      Get
        Return mColor
      End Get
      Set(ByVal Value As Drawing.Color)
        mColor = Value
        ' Invalidate makes the item repaint in the new color.
        Invalidate()
      End Set
    End Property

    <Browsable(True), [ReadOnly](True)> _
    Public Overrides Property ToolTipText() As String
      Get
        ' The tooltip is always the color name, e.g. "Red" for Color.Red; the setter discards any
        ' value.
        Return Color.Name
      End Get
      Set(ByVal Value As String)
      End Set
    End Property

    ' Methods
    Protected Friend Overrides Sub OnActivate()
      MyBase.OnActivate()

      If Parent IsNot Nothing Then
        ' Only items placed in a ColorMenu report a selection; elsewhere they get the base
        ' activation only.
        If TypeOf Parent Is ColorMenu Then
          CType(Parent, ColorMenu).OnColorSelected(New ColorChangedEventArgs(Color))
        End If
      End If
    End Sub

    Friend Sub SetBounds(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean, ByVal rightToLeft As Boolean)
      ApplyLayout(bounds, graphics, vertical, rightToLeft)
      colorBounds = bounds
      ' Shrinks by 3 pixels on every side, e.g. a 20x20 area at (0,0) becomes 14x14 at (3,3).
      colorBounds.Inflate(-3, -3)
    End Sub

  End Class

End Namespace
