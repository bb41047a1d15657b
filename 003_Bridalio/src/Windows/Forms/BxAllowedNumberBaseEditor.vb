' Lets the user pick any combination of allowed number bases with four check boxes, exposed as one
' flag value through SelectedValue. The getter builds the flags from the boxes that are checked,
' and the setter checks or clears each box by masking the flag it stands for. After every box
' change, ValidateChange checks Decimal again if no box is left checked, so a user's clicks can
' never leave the combination empty.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxAllowedNumberBaseEditor

    Public Property SelectedValue() As BxAllowedNumberBase
        Get
            ' The result starts at None and each checked box ORs in its flag, so checking Bin and
            ' Hex yields Binary Or Hexadecimal.
            Dim result As BxAllowedNumberBase = BxAllowedNumberBase.None

            If BinCheckBox.Checked Then
                result = result Or BxAllowedNumberBase.Binary
            End If

            If OctCheckBox.Checked Then
                result = result Or BxAllowedNumberBase.Octal
            End If

            If DecCheckBox.Checked Then
                result = result Or BxAllowedNumberBase.Decimal
            End If

            If HexCheckBox.Checked Then
                result = result Or BxAllowedNumberBase.Hexadecimal
            End If


            Return result

        End Get
        Set(ByVal value As BxAllowedNumberBase)

            ' Masking tests each flag on its own: a value of Octal Or Decimal checks Oct and Dec
            ' and clears Bin and Hex.
            BinCheckBox.Checked = (value And BxAllowedNumberBase.Binary) = BxAllowedNumberBase.Binary
            OctCheckBox.Checked = (value And BxAllowedNumberBase.Octal) = BxAllowedNumberBase.Octal
            DecCheckBox.Checked = (value And BxAllowedNumberBase.Decimal) = BxAllowedNumberBase.Decimal
            HexCheckBox.Checked = (value And BxAllowedNumberBase.Hexadecimal) = BxAllowedNumberBase.Hexadecimal

        End Set
    End Property

    Private mySelectedValue As BxAllowedNumberBase

    Private Sub ValidateChange(ByVal sender As Object, ByVal e As EventArgs) _
            Handles BinCheckBox.CheckedChanged, DecCheckBox.CheckedChanged, _
            HexCheckBox.CheckedChanged, OctCheckBox.CheckedChanged

        ' Checking Decimal here raises CheckedChanged once more, but SelectedValue is then
        ' nonzero, so the handler stops after that one extra call.
        If CInt(SelectedValue) = 0 Then
            DecCheckBox.Checked = True
        End If

    End Sub


End Class


End Namespace
