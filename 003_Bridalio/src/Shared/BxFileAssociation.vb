Namespace [Shared]
    ''' <summary>
    ''' One file extension and the application that opens it.
    ''' </summary>
    Public Class BxFileAssociation
        Public Property FileExtension As String
        ''' <summary>
        ''' The class only holds this flag; nothing in it reads the flag or acts on it.
        ''' </summary>
        Public Property AssociateFileEnabled As Boolean
        Public Property ApplicationName As String
        Public Property ApplicationFilePath As String
        Public Property IconFilePath As String
        Public Property Description As String

        ''' <summary>
        ''' Copies each argument unchanged into the property of the same name. No value is checked,
        ''' so a null or empty extension or path is stored as given, and every property stays
        ''' settable afterwards.
        ''' </summary>
        Public Sub New(ByVal fileExtension As String, ByVal associateFileEnabled As Boolean, ByVal applicationName As String, ByVal applicationFilePath As String, ByVal iconFilePath As String, ByVal description As String)
            Me.FileExtension = fileExtension
            Me.AssociateFileEnabled = associateFileEnabled
            Me.ApplicationName = applicationName
            Me.ApplicationFilePath = applicationFilePath
            Me.IconFilePath = iconFilePath
            Me.Description = description
        End Sub
    End Class
End Namespace
