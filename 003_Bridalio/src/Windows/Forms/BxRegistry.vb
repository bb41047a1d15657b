Imports Microsoft.Win32
Imports Bridalio.Shared

Namespace Windows.Forms
    ''' <summary>
    ''' Writes and reads the file associations of BxFileAssociationControl in the current user's
    ''' classes key (HKCU\Software\Classes): ".ext" names a ProgId, whose DefaultIcon and
    ''' shell\open\command open the file with the application.
    ''' </summary>
    Public NotInheritable Class BxRegistry

        Private Const ClassesKey As String = "Software\Classes"

        Private Sub New()
        End Sub

        Private Shared Function GetProgId(ByVal association As BxFileAssociation) As String
            ' The extension is appended as given, so the name "App" with "txt" gives "Apptxt",
            ' while with ".txt" it gives "App.txt".
            Return association.ApplicationName & association.FileExtension
        End Function

        Private Shared Function GetExtensionKeyName(ByVal association As BxFileAssociation) As String
            Dim ext As String = association.FileExtension
            ' Accepts the extension with or without its dot; both "txt" and ".txt" map to
            ' Software\Classes\.txt.
            If Not ext.StartsWith(".") Then ext = "." & ext
            Return ClassesKey & "\" & ext
        End Function

        Public Shared Sub AddFileAssociation(ByVal association As BxFileAssociation)
            Dim progId As String = GetProgId(association)
            Using extKey As RegistryKey = Registry.CurrentUser.CreateSubKey(GetExtensionKeyName(association))
                ' The extension key's default value names the ProgId, replacing whatever ProgId
                ' the extension named before.
                extKey.SetValue("", progId)
            End Using
            Using progKey As RegistryKey = Registry.CurrentUser.CreateSubKey(ClassesKey & "\" & progId)
                progKey.SetValue("", If(association.Description, ""))
                Using iconKey As RegistryKey = progKey.CreateSubKey("DefaultIcon")
                    iconKey.SetValue("", If(association.IconFilePath, ""))
                End Using
                Using commandKey As RegistryKey = progKey.CreateSubKey("shell\open\command")
                    ' Quotes both the executable path and %1 so that paths containing spaces each
                    ' arrive as a single argument.
                    commandKey.SetValue("", """" & association.ApplicationFilePath & """ ""%1""")
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Removes the extension's entry only where it still points at this application.
        ''' </summary>
        Public Shared Sub RemoveFileAssociation(ByVal association As BxFileAssociation)
            Dim progId As String = GetProgId(association)
            Dim extName As String = GetExtensionKeyName(association)
            Using extKey As RegistryKey = Registry.CurrentUser.OpenSubKey(extName)
                ' Returns without deleting anything when the extension key is absent or its
                ' default value is not this ProgId; a missing or non-string value never equals it.
                If extKey Is Nothing OrElse Not progId.Equals(extKey.GetValue("")) Then Return
            End Using
            ' Passing False means a subkey that is already gone raises no error; the ProgId tree
            ' is deleted only after the extension check has passed.
            Registry.CurrentUser.DeleteSubKeyTree(extName, False)
            Registry.CurrentUser.DeleteSubKeyTree(ClassesKey & "\" & progId, False)
        End Sub

        ''' <summary>
        ''' Sets AssociateFileEnabled (and the icon, where one is registered) from the registry.
        ''' </summary>
        Public Shared Sub UpdateFileAssociationFromRegistry(ByVal association As BxFileAssociation)
            Dim progId As String = GetProgId(association)
            Using extKey As RegistryKey = Registry.CurrentUser.OpenSubKey(GetExtensionKeyName(association))
                ' Enabled only when the extension key exists and its default value equals this
                ' application's ProgId.
                association.AssociateFileEnabled = extKey IsNot Nothing AndAlso progId.Equals(extKey.GetValue(""))
            End Using
            If association.AssociateFileEnabled Then
                Using iconKey As RegistryKey = Registry.CurrentUser.OpenSubKey(ClassesKey & "\" & progId & "\DefaultIcon")
                    Dim icon As String = If(iconKey Is Nothing, Nothing, TryCast(iconKey.GetValue(""), String))
                    ' An empty, missing or non-string DefaultIcon value leaves the current
                    ' IconFilePath as it was.
                    If Not String.IsNullOrEmpty(icon) Then association.IconFilePath = icon
                End Using
            End If
        End Sub

        Public Shared Function TestUserRightsSufficientToChangeRegistry() As Boolean
            Try
                ' CreateSubKey opens the key when it already exists, so this tests write access
                ' without adding anything; any exception thrown counts as insufficient rights.
                Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(ClassesKey)
                    Return key IsNot Nothing
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
End Namespace
