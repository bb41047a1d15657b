' Represents one user-adjustable method parameter: its number, name, description, preset and
' default values, and the value the user chose. The constructor derives a chip address and whether
' a copy-to-buffer option is offered from markers in the description text. Both therefore follow
' the description rather than being set directly. Clone rebuilds the object through that
' constructor and then copies only the user-editable values.
Imports System.ComponentModel

Namespace Hardware

    Public Class BxChipMethodParameterUserSpecific

        Private mParameterNumber As Integer
        Private mParameterName As String
        Private mPresetValue As Integer
        Private mDescription As String

        Private mDefaultValue As Integer

        ''' <summary>
        ''' -1 means the description carried no readable address.
        ''' </summary>
        Private mChipAddress As Long = -1
        Private mUserValue As Integer

        Private mUserValueCopyToBufferVisible As Boolean = False
        Private mUserValueCopyToBufferEnabled As Boolean = False
        Private mUserValueCopyToBufferByteAddress As Long

        Public ReadOnly Property ParameterNumber() As Integer
            Get
                Return mParameterNumber
            End Get
        End Property

        Public ReadOnly Property ParameterName() As String
            Get
                Return mParameterName
            End Get
        End Property

        Public ReadOnly Property PresetValue() As Integer
            Get
                Return mPresetValue
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Return mDescription
            End Get
        End Property

        Public ReadOnly Property DefaultValue() As Integer
            Get
                Return mDefaultValue
            End Get
        End Property

        Public ReadOnly Property ChipAddress() As Long
            Get
                Return mChipAddress
            End Get
        End Property

        ''' <summary>
        ''' BxChipSettingsUtilities lists the parameter as non-standard when this value differs from
        ''' DefaultValue.
        ''' </summary>
        Public Property UserValue() As Integer
            Get
                Return mUserValue
            End Get
            Set(ByVal value As Integer)
                mUserValue = value
            End Set
        End Property

        ''' <summary>Copy to buffer option visible?</summary>
        Public ReadOnly Property UserValueCopyToBufferVisible() As Boolean
            Get
                Return mUserValueCopyToBufferVisible
            End Get
        End Property

        ''' <summary>Copy to buffer?</summary>
        Public Property UserValueCopyToBufferEnabled() As Boolean
            Get
                Return mUserValueCopyToBufferEnabled
            End Get
            Set(ByVal value As Boolean)
                mUserValueCopyToBufferEnabled = value
            End Set
        End Property

        ''' <summary>Place this in the buffer at this byte address</summary>
        Public Property UserValueCopyToBufferByteAddress() As Long
            Get
                Return mUserValueCopyToBufferByteAddress
            End Get
            Set(ByVal value As Long)
                mUserValueCopyToBufferByteAddress = value
            End Set
        End Property

        Public Sub New(ByVal parameterNumber As Integer, ByVal parameterName As String, ByVal description As String, ByVal presetValue As Integer, ByVal defaultValue As Integer)
            mParameterNumber = parameterNumber
            mParameterName = parameterName
            mDescription = description
            mPresetValue = presetValue
            mDefaultValue = defaultValue

            ' Extract chip address from description if available
            Dim AddressIndex As Integer = description.IndexOf("@")
            Dim AddressEndIndex As Integer = description.IndexOf(":", AddressIndex + 1)
            Dim AddressTextEnd As Integer
            If (AddressEndIndex > -1) Then
                AddressTextEnd = AddressEndIndex
            Else
                AddressTextEnd = description.Length
            End If
            AddressEndIndex = description.IndexOf("#", AddressIndex + 1)
            If (AddressEndIndex > -1) Then
                AddressTextEnd = Math.Min(AddressEndIndex, AddressTextEnd)
            End If

            ' Check if an address is found, and get it

            If (AddressIndex > -1) AndAlso (AddressTextEnd > -1) Then
                Dim NumberText As String = description.Substring(AddressIndex + 1, (AddressTextEnd - AddressIndex) - 1).Trim()

                ' A 0x prefix selects hexadecimal parsing, so 0x1F becomes 31, and invalid hex
                ' digits make Integer.Parse throw. Other numeric text is converted as decimal, and
                ' anything else leaves the address at -1.
                If NumberText.StartsWith("0x") Then
                    mChipAddress = Integer.Parse(NumberText.Substring(2), Globalization.NumberStyles.AllowHexSpecifier)
                ElseIf IsNumeric(NumberText) Then
                    mChipAddress = CInt(NumberText)
                End If

            End If

            ' The #copy marker is matched case-insensitively anywhere in the description. Copying
            ' always starts disabled, with the byte address at zero.
            mUserValueCopyToBufferVisible = description.ToLower.Contains("#copy")
            mUserValueCopyToBufferEnabled = False
            mUserValueCopyToBufferByteAddress = 0

        End Sub

        Public Function Clone() As BxChipMethodParameterUserSpecific
            ' The address and copy visibility are recomputed from the same description, so only
            ' the user value and the copy settings need copying.
            Return New BxChipMethodParameterUserSpecific(Me.mParameterNumber, Me.mParameterName, Me.mDescription, Me.mPresetValue, Me.mDefaultValue) With
            {
                .UserValue = Me.UserValue,
                .UserValueCopyToBufferEnabled = Me.UserValueCopyToBufferEnabled,
                .UserValueCopyToBufferByteAddress = Me.UserValueCopyToBufferByteAddress
            }

        End Function

    End Class

End Namespace
