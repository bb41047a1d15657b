Namespace Windows.Forms.RibbonStyle
  ''' <summary>
  ''' Localized button of the hex editor dialogs and test forms. The ribbon look (colours, radius,
  ''' fading, title) is carried as set by the designers; the button draws as a plain BxButton.
  ''' </summary>
  <System.Runtime.InteropServices.ComVisible(True)> _
  Public Class BxRibbonButton
    Inherits Bridalio.Windows.Forms.BxButton

    ''' <summary>
    ''' These enums only type the properties below; nothing in this class reads them.
    ''' </summary>
    Public Enum e_arrow
      None
      ToRight
      ToDown
    End Enum

    Public Enum e_groupPos
      None
      Left
      Center
      Right
      Top
      Bottom
    End Enum

    Public Enum e_imagelocation
      Top
      Bottom
      Left
      Right
    End Enum

    ''' <summary>
    ''' e_showbase starts with Yes and e_splitbutton with No, so the value 0 means Yes for ShowBase
    ''' and No for SplitButton. The initializers below state both defaults explicitly anyway.
    ''' </summary>
    Public Enum e_showbase
      Yes
      No
    End Enum

    Public Enum e_splitbutton
      No
      Yes
    End Enum

    Public Property Arrow As e_arrow = e_arrow.None
    Public Property GroupPos As e_groupPos = e_groupPos.None
    ''' <summary>
    ''' Shadows hides the base ImageLocation. Code that holds the button as a BxRibbonButton gets
    ''' this enum property, while code that holds it as its base type still reaches the base
    ''' property.
    ''' </summary>
    Public Shadows Property ImageLocation As e_imagelocation = e_imagelocation.Top
    Public Property ShowBase As e_showbase = e_showbase.Yes
    Public Property SplitButton As e_splitbutton = e_splitbutton.No
    ''' <summary>
    ''' Auto-properties without an initializer start at their type's default: Color.Empty for the
    ''' colours, Nothing for the fonts, False for the flags, 0 for the integers and (0, 0) for the
    ''' points. Only Title starts at "".
    ''' </summary>
    Public Property ColorBase As Color
    Public Property ColorBaseStroke As Color
    Public Property ColorOn As Color
    Public Property ColorOnStroke As Color
    Public Property ColorPress As Color
    Public Property ColorPressStroke As Color
    Public Property DisableFadeOut As Boolean
    Public Property FadingSpeed As Integer
    Public Property ImageOffset As Integer
    Public Property ImageResizeToFit As Boolean
    Public Property IsPressed As Boolean
    Public Property KeepPress As Boolean
    Public Property MaxImageSize As Point
    Public Property MenuPos As Point
    Public Property OffsetImageAndText As Integer
    Public Property Radius As Integer
    Public Property SplitDistance As Integer
    Public Property TextColor As Color
    Public Property TextFont As Font
    Public Property Title As String = ""
    Public Property TitleColor As Color
    Public Property TitleFont As Font
    ''' <summary>
    ''' Like the other properties here, this value is only stored within this class.
    ''' </summary>
    Public Property ReservedWidthForButton As Integer

  End Class
End Namespace
