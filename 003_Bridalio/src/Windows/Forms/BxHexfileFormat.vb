' Wraps one HexFileFormat value so it can be handled as an object whose text form is a localized
' display name. The constructor stores the value, Format hands it back unchanged, and ToString
' looks up the matching string from StringProvider.
Imports Bridalio.Shared
Imports Bridalio.Localizer


Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxHexFileFormat
    ''' <summary>
    ''' Set only by the constructor; nothing in the class changes it afterwards.
    ''' </summary>
    Private mHexFileFormat As HexFileFormat

    Public Sub New(ByVal HexFileFormat As HexFileFormat)
        Me.mHexFileFormat = HexFileFormat
    End Sub

    Public ReadOnly Property Format() As HexFileFormat
        Get
            Return mHexFileFormat
        End Get
    End Property


    Public Overrides Function ToString() As String
        ' Each listed enum member maps to its own localized string. Any value not listed here
        ' falls to Case Else and yields the localized "unknown" text instead of throwing, for
        ' example an integer cast to HexFileFormat that names no member.
        Select Case mHexFileFormat
            Case HexFileFormat.Auto
                Return StringProvider.Strings.Common.AutoIdentify
            Case HexFileFormat.Binary
                Return StringProvider.Strings.Files.Extensions.BinaryFile
            Case HexFileFormat.Intel
                Return StringProvider.Strings.Files.Extensions.IntelHexFile
            Case HexFileFormat.Motorola
                Return StringProvider.Strings.Files.Extensions.MotorolaSRecordFile
            Case HexFileFormat.StraightHex
                Return StringProvider.Strings.Files.Extensions.StraightHexFile
            Case HexFileFormat.Tektronix
                Return StringProvider.Strings.Files.Extensions.TektronixFile
            Case HexFileFormat.TektronixExtended
                Return StringProvider.Strings.Files.Extensions.TektronixExtendedFile
            Case HexFileFormat.Jedec
                Return StringProvider.Strings.Files.Extensions.JedecFile
            Case HexFileFormat.AsciiSpace
                Return StringProvider.Strings.Files.Extensions.ASCIISpaceFile
            Case Else
                Return StringProvider.Strings.Languages.Unknown
        End Select
    End Function
End Class
End Namespace
