' Licenses components through the component-model licensing pipeline. The provider grants a
' BridalioLicence only when the full name of some assembly loaded in the current application
' domain contains a fixed public key token, and returns Nothing otherwise.
Imports System.Text.RegularExpressions
Imports System.ComponentModel

Namespace [Shared].Security
Public Class BridalioLicence
    Inherits License


        Public Overrides Sub Dispose()
        End Sub

        Public Overrides ReadOnly Property LicenseKey() As String
            Get
                Return "1893-7431-6732-32156"
            End Get
    End Property

End Class

Public Class BridalioLicenceProvider
    Inherits LicenseProvider

   Public Overrides Function GetLicense(ByVal context As LicenseContext, _
                                        ByVal type As Type, _
                                        ByVal instance As Object, _
                                        ByVal allowExceptions As Boolean) As License

            Dim loadedAssemblies As System.Reflection.Assembly() = System.AppDomain.CurrentDomain.GetAssemblies()
            Dim assy As System.Reflection.Assembly
            For Each assy In loadedAssemblies
                ' The pattern holds no regex metacharacters, so it acts as a plain substring test;
                ' context, type, instance and allowExceptions are not consulted.
                If Regex.IsMatch(assy.FullName, "PublicKeyToken=e6bf3e7228a9d216") Then
                    Return New BridalioLicence()
                End If
            Next

            Return Nothing

    End Function

End Class
End Namespace
