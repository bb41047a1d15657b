Imports SOLNOZO.SandBar
Imports System.Runtime.InteropServices

Namespace Windows.Forms
  ''' <summary>
  ''' Ermöglicht hexadezimale und vorzeichenlose Eingabe von Ganzzahlen mit wählbarer Tooltip-Anzeige
  ''' </summary>
  <ComVisible(True)>
  Public Class BxSandbarHexDecBox
    Inherits ControlContainerItem

    ''' <summary>Erstellt ein neues BxHexDecBox-Element</summary>
    Public Sub New()
      MyBase.New(New BxHexDecBox)

      ' Starts with the value Byte.MaxValue (255) and accepts the unsigned long number range.
      SandbarHexDecBox.ByteValue = Byte.MaxValue
      SandbarHexDecBox.NumberRange = BxHexDecBox.NumberRangeEnum.UnsignedLongNumber
    End Sub

    Public ReadOnly Property SandbarHexDecBox() As BxHexDecBox
      Get
        ' The cast holds because the constructor always passes a BxHexDecBox.
        Return CType(ContainedControl, BxHexDecBox)
      End Get
    End Property

    'Zu schreibender/zu lesender Text
    Private Property ControlText() As String
      Get
        Return ""
      End Get
      Set(ByVal Value As String)
      End Set
    End Property
  End Class
End Namespace
