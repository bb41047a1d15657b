' Shows a sector protection array as a text listing in txtSectorArray and converts it back.
' GetSectorProtectionArray calls ValidateControl, which parses the text and discards the result.
' It then parses again to return the array, or returns Nothing if parsing failed.
Imports Bridalio.Localizer
Imports Bridalio.Shared

Namespace Hardware
Public Class BxSectorProtectionControl

    Public Sub SetSectorProtectionArray(ByVal Array() As Integer)

        txtSectorArray.Text = Bridalio.Shared.Number.GetTextListingFromArray(Array)

    End Sub


    Public Function GetSectorProtectionArray(ByVal Length As Integer) As Integer()

        If ValidateControl(Length) Then
            Return Bridalio.Shared.Number.GetArrayFromTextListing(txtSectorArray.Text, Length)
        Else
            Return Nothing
        End If

    End Function

    Public Function ValidateControl(ByVal Length As Integer) As Boolean

        Try

            Bridalio.Shared.Number.GetArrayFromTextListing(txtSectorArray.Text, Length)
            Return True

        Catch ex As Exception

            ' Errors are told apart by their message text; any other exception shows no box but
            ' still refocuses and returns False.
            If ex.Message = "InvalidNumber" Then
                MsgBox(StringProvider.Strings.Numbers.Messages.AreaNumberIsInvalid)
            ElseIf ex.Message.StartsWith("NumberOverflow") Then
                ' With Length 8, the message is filled with 7.
                MsgBox(String.Format(StringProvider.Strings.Numbers.Messages.NumberIsToHigh, Length - 1))
            End If

            txtSectorArray.Focus()
            Return False

        End Try

    End Function

End Class
End Namespace
