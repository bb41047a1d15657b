' Encrypts and decrypts strings with Rijndael (AES), using a key supplied by the caller, a fresh
' random IV for each encryption, and Base64 text. Encrypt writes the IV in front of the
' ciphertext, and Decrypt reads those first 16 bytes back as its IV, so the two methods only work
' as a pair.
Imports System
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Namespace [Shared].Security

    Public Class BxCryption

        Public Shared Function Encrypt(ByVal Text As String, ByVal Key As Byte()) As String
            ' Instanzierung der Klasse Rijndael. Sie empfängt keine Argumente
            ' und unterscheidet sich somit deutlich von der Klasse DESCryptoServiceProvider.
            Dim aesProvider As New RijndaelManaged
            ' Der Schlüssel wird als Argument übergeben.
            Dim oKeys As New MD5CryptoServiceProvider
            oKeys.Clear()
            ' The key must have a length Rijndael accepts (16, 24 or 32 bytes); otherwise the
            ' setter throws.
            aesProvider.Key = Key
            ' A new IV is generated on each call, so the same text and key give different output
            ' every time.
            aesProvider.GenerateIV()
            Dim IV As Byte() = aesProvider.IV
            Dim oStream As New MemoryStream
            oStream.Write(IV, 0, IV.Length)

            Dim oEncryptor As ICryptoTransform = aesProvider.CreateEncryptor()
            ' The text is encoded as UTF-8, matching the UTF-8 decoding in Decrypt.
            Dim SourceBytes As Byte() = ASCIIEncoding.UTF8.GetBytes(Text)

            Dim oCryptoStream As New CryptoStream(oStream, oEncryptor, CryptoStreamMode.Write)
            oCryptoStream.Write(SourceBytes, 0, SourceBytes.Length)
            ' Writes the final padded block; the memory stream is read only after this, so the
            ' output includes that block.
            oCryptoStream.FlushFinalBlock()

            Dim TargetBytes As Byte() = oStream.ToArray()
            oCryptoStream.Close()
            aesProvider.Clear()
            Return Convert.ToBase64String(TargetBytes)
        End Function

        Public Shared Function Decrypt(ByVal Text As String, ByVal Key As Byte()) As String
            ' Instanzierung der Klasse Rijndael. Sie empfängt keine Argumente
            ' und unterscheidet sich somit deutlich von der Klasse DESCryptoServiceProvider.
            Dim aesProvider As New RijndaelManaged
            Dim NUM_IV_BYTES As Integer = 16
            Dim oKeys As New MD5CryptoServiceProvider
            oKeys.Clear()

            Dim SourceBytes As Byte() = Convert.FromBase64String(Text)

            Dim oStream As New MemoryStream(SourceBytes)
            Dim IV As Byte() = New Byte(NUM_IV_BYTES - 1) {}
            ' The first 16 bytes are the IV that Encrypt wrote, and reading them leaves the stream
            ' positioned at the ciphertext for the crypto stream.
            oStream.Read(IV, 0, NUM_IV_BYTES)
            aesProvider.IV = IV
            aesProvider.Key = Key

            Dim oDecryptor As ICryptoTransform = aesProvider.CreateDecryptor()
            Dim oCryptoStream As New CryptoStream(oStream, oDecryptor, CryptoStreamMode.Read)
            ' The buffer is at least as long as the ciphertext, and only the byte count returned
            ' by Read is decoded, so unused buffer space is never turned into characters.
            Dim DecryptedBytes As Byte() = New Byte(CInt(oStream.Length - NUM_IV_BYTES)) {}
            Dim iStreamLength As Integer = oCryptoStream.Read(DecryptedBytes, 0, DecryptedBytes.Length)

            oCryptoStream.Close()
            aesProvider.Clear()
            Dim UTF8Decoder As UTF8Encoding = New UTF8Encoding()
            Return UTF8Decoder.GetString(DecryptedBytes, 0, iStreamLength)
        End Function

    End Class

End Namespace
