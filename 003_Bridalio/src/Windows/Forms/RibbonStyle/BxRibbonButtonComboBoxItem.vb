' An entry for a ribbon button combo box holding a title, a text, a numeric ID, a tag and a flag.
' All values are set once by the constructor and exposed read-only. ToString supplies the string
' shown for the entry, preferring Text and falling back to Title.
Namespace Windows.Forms.RibbonStyle
  <System.Runtime.InteropServices.ComVisible(True)> _
  Public Class BxRibbonButtonComboBoxItem
    Private mTitle As String = ""
    Private mText As String = ""
    Private mID As Integer
    Private mTag As Object
    Private mCompactTitleFilename As Boolean = False

    Public ReadOnly Property Title() As String
      Get
        Return mTitle
      End Get
    End Property

    Public ReadOnly Property Text() As String
      Get
        Return mText
      End Get
    End Property

    Public ReadOnly Property ID() As Integer
      Get
        Return mID
      End Get
    End Property

    Public ReadOnly Property Tag() As Object
      Get
        Return mTag
      End Get
    End Property


    ''' <summary>
    ''' This returns the value passed to the constructor as CompactTitleFilename; the property and
    ''' parameter names differ for the same field.
    ''' </summary>
    Public ReadOnly Property CompactSubTextFilename() As Boolean
      Get
        Return mCompactTitleFilename
      End Get
    End Property
    Public Sub New(ByVal Title As String, ByVal Text As String, ByVal ID As Integer, ByVal Tag As Object, ByVal CompactTitleFilename As Boolean)
      mTitle = Title
      mText = Text
      mID = ID
      mTag = Tag
      mCompactTitleFilename = CompactTitleFilename
    End Sub

    Public Overrides Function ToString() As String
      ' Text that is Nothing, empty or only whitespace counts as missing. For example, Text "  "
      ' with Title "Open" yields "Open", while Title itself is returned unchecked.
      If String.IsNullOrEmpty(Text) OrElse Text.Trim() = "" Then
        Return Title
      Else
        Return Text
      End If
    End Function
  End Class
End Namespace
