' Hashes a string's UTF-16 little-endian bytes with MD5 and returns the digest as uppercase hex
' pairs joined by dashes, 47 characters for 16 bytes.
Option Explicit On 
Option Strict On

Imports System.Text
Imports System.Security.Cryptography

Namespace [Shared]
Public Class HashAlgorithmForStrings
    Public Shared Function ConvertToHash(ByVal Value As String) As String
        Dim bytes As Byte() = ConvertStringToByteArray(Value)

        Dim HashAlg As HashAlgorithm = CType(CryptoConfig.CreateFromName("MD5"), HashAlgorithm)

        Return BitConverter.ToString(HashAlg.ComputeHash(bytes))
    End Function

    Public Shared Function ConvertStringToByteArray(ByVal s As String) As Byte()
        Return (New UnicodeEncoding).GetBytes(s)
    End Function

End Class
End Namespace
