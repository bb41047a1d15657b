' Drop-down panel of four radio buttons that picks a single number base out of an allowed set.
' AllowedNumberBases maps each flag to the Enabled state of one button, while SelectedValue maps
' one flag to the Checked state. The type editor sets the allowed set first, then the current
' value, and reads SelectedValue back when the drop-down closes.
Imports System.ComponentModel.Design

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxSelectBaseEditor

    Public Property AllowedNumberBases() As BxAllowedNumberBase
        Get
            ' With no initializer, result starts at zero, which is no flags, and each enabled
            ' button ORs in its flag.
            Dim result As BxAllowedNumberBase
            If BinaryRadioButton.Enabled Then
                result = result Or BxAllowedNumberBase.Binary
            End If

            If OctalRadioButton.Enabled Then
                result = result Or BxAllowedNumberBase.Octal
            End If

            If DecimalRadioButton.Enabled Then
                result = result Or BxAllowedNumberBase.Decimal
            End If

            If HexadecimalRadioButton.Enabled Then
                result = result Or BxAllowedNumberBase.Hexadecimal
            End If

            Return result

        End Get
        Set(ByVal value As BxAllowedNumberBase)
            ' Enabled only limits what the user can click; the SelectedValue setter does not look
            ' at it.
            BinaryRadioButton.Enabled = (value And BxAllowedNumberBase.Binary) = BxAllowedNumberBase.Binary
            OctalRadioButton.Enabled = (value And BxAllowedNumberBase.Octal) = BxAllowedNumberBase.Octal
            DecimalRadioButton.Enabled = (value And BxAllowedNumberBase.Decimal) = BxAllowedNumberBase.Decimal
            HexadecimalRadioButton.Enabled = (value And BxAllowedNumberBase.Hexadecimal) = BxAllowedNumberBase.Hexadecimal
        End Set
    End Property

    Public Property SelectedValue() As BxAllowedNumberBase
        Get
            ' The checks run Binary, Octal, Decimal and otherwise fall back to Hexadecimal, so the
            ' getter never returns None and reports Hexadecimal even when no button is checked.
            If BinaryRadioButton.Checked Then
                Return BxAllowedNumberBase.Binary
            ElseIf OctalRadioButton.Checked Then
                Return BxAllowedNumberBase.Octal
            ElseIf DecimalRadioButton.Checked Then
                Return BxAllowedNumberBase.Decimal
            Else
                Return BxAllowedNumberBase.Hexadecimal
            End If

        End Get
        Set(ByVal value As BxAllowedNumberBase)

            ' When several flags are set, the setter prefers Decimal, then Hexadecimal, Binary and
            ' Octal, so Binary Or Hexadecimal selects Hexadecimal. A value with none of the four
            ' flags checks nothing and leaves the current selection as it is.
            If (value And BxAllowedNumberBase.Decimal) = BxAllowedNumberBase.Decimal Then
                DecimalRadioButton.Checked = True
            ElseIf (value And BxAllowedNumberBase.Hexadecimal) = BxAllowedNumberBase.Hexadecimal Then
                HexadecimalRadioButton.Checked = True
            ElseIf (value And BxAllowedNumberBase.Binary) = BxAllowedNumberBase.Binary Then
                BinaryRadioButton.Checked = True
            ElseIf (value And BxAllowedNumberBase.Octal) = BxAllowedNumberBase.Octal Then
                OctalRadioButton.Checked = True
            End If

        End Set
    End Property


End Class
End Namespace
