' Turns pasted register-write text into C byte-array declarations and copies them to the
' clipboard. The convert handler joins the source into one line, starts a new row at each "w",
' strips the "w 00" to "w 03" prefixes and writes each non-empty row as a numbered array of
' 0x-prefixed bytes. The output is kept only when exactly six rows result.
Namespace Hardware
Public Class BxTouchICCodeConverter

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvert.Click
        Dim result As String
        Dim Lines As String()
        Dim lin As String
        Dim Anzahl As Integer
        Dim AnzahlDaten As Integer
        Dim TmpTextBox As New TextBox
        Dim TouchIC As String

        If rbnTouchIC1.Checked Then
            TouchIC = "code uint8 TouchIC1Config_"
        Else
            TouchIC = "code uint8 TouchIC2Config_"
        End If

        txtResult.Text = ""

        result = txtSource.Text.Trim

        result = result.Replace(System.Environment.NewLine, " ")
        ' This splits at every lowercase "w" character, not only at the start of a command.
        result = result.Replace("w", System.Environment.NewLine & "w")
        TmpTextBox.Text = result
        ' The TextBox is used only to split the text into lines through its Lines property.
        Lines = TmpTextBox.Lines

        For Each lin In Lines

            lin = lin.Trim
            lin = lin.Replace("w 00", "")
            lin = lin.Replace("w 01", "")
            lin = lin.Replace("w 02", "")
            lin = lin.Replace("w 03", "")
            lin = lin.Trim

            ' Each space between byte values becomes a separator and a prefix for the next value.
            lin = lin.Replace(" ", ", 0x")

            If Not String.IsNullOrEmpty(lin) Then

                lin = "0x" & lin

                ' Each byte takes six characters ("0xHH, ") except the last, which lacks ", ". So
                ' "0x08, 0x00, 0x00" has length 16 and (16+2)/6 = 3. This assumes two-digit
                ' values.
                AnzahlDaten = CInt((lin.Length + 2) / 6)

                ' Anzahl starts at 0, so the arrays are numbered 0 to 5.
                lin = TouchIC & Anzahl & "[" & AnzahlDaten & "] = {" & lin & "};"

                txtResult.Text &= lin & System.Environment.NewLine

                Anzahl += 1

            End If


        Next

        If Anzahl <> 6 Then
            'anzahl ist immer 6. wenn nicht dann ist was falsch
            txtResult.Text = ""
            MsgBox("Ungültige Anzahl von Datenreihen! Bitte ab dem 'w 02 08 00 00' bis zum 'w 02 57 ...' einfügen")
        Else
            Clipboard.SetText(txtResult.Text)
        End If


    End Sub

End Class
End Namespace
