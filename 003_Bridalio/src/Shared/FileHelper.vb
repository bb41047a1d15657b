Imports System.Collections.Generic
Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Permissions
Imports System.Text
Imports Bridalio.Shared.BXIO.BxPathUtility
Imports System.Threading
Imports System.Security.Principal


Namespace [Shared]

''' <summary>
''' Shared helpers that detect a byte order mark, format copy progress and check the current Windows
''' user's file system rights.
''' </summary>
Public Class FileHelper

#Region " GetEncoding "

    'http://stackoverflow.com/questions/3825390/effective-way-to-find-any-files-encoding
    Public Shared Function GetEncoding(ByVal path As String) As Encoding

        ' A missing path skips detection and returns the system default encoding, the same as a
        ' file with no recognised mark.
        If File.Exists(path) Then
            Dim bomUTF8 As Byte() = Encoding.UTF8.GetPreamble()
            Dim bomUTF16 As Byte() = Encoding.Unicode.GetPreamble()
            Dim bomUTF16BE As Byte() = Encoding.BigEndianUnicode.GetPreamble()
            Dim bomUTF32 As Byte() = Encoding.UTF32.GetPreamble()

            'Max Bom Länge z.B. UTF-32
            Dim array As Byte() = New Byte(4) {}
            ' Number of bytes actually read. A file shorter than four bytes gives a smaller count,
            ' and CompareBom then rejects any mark longer than that count.
            Dim length As Integer

            ' Any failure to open or read returns Nothing rather than the default encoding, so
            ' callers must handle a null result.
            Try
                Using stream = New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read)
                    length = stream.Read(array, 0, 4)
                End Using
            Catch ex As DirectoryNotFoundException
                Return Nothing
            Catch ex As System.Security.SecurityException
                Return Nothing
            Catch ex As PathTooLongException
                Return Nothing
            Catch ex As FileNotFoundException
                Return Nothing
            Catch ex As IOException
                Return Nothing
            End Try

            ' UTF-32 is tested before UTF-16 because the little-endian UTF-32 mark starts with the
            ' two bytes of the UTF-16 mark. Swapping the order would report UTF-16 for UTF-32
            ' files.
            If CompareBom(bomUTF32, array, length) Then
                Return Encoding.UTF32
            End If

            If CompareBom(bomUTF8, array, length) Then
                Return Encoding.UTF8
            End If
            If CompareBom(bomUTF16, array, length) Then
                Return Encoding.Unicode
            End If
            If CompareBom(bomUTF16BE, array, length) Then
                Return Encoding.BigEndianUnicode
            End If

        End If
        'Nichts der betrachteten Unicode Folgen passt auf den Bom, so wird die Standardcodierung des Systems zurückgegeben.
        Return Encoding.[Default]

    End Function

    ''' <summary>
    ''' True only when at least bom.Length bytes were read and each matches the mark byte for byte.
    ''' Any further bytes in the buffer are ignored.
    ''' </summary>
    Private Shared Function CompareBom(ByVal bom As Byte(), ByVal array As Byte(), ByVal length As Integer) As Boolean
        'Das Bufferarray müsste immer größer (oder gleich) sein.
        If array.Length < bom.Length OrElse length < bom.Length Then
            Return False
        End If

        For i = 0 To bom.GetUpperBound(0)
            If array(i) <> bom(i) Then
                Return False
            End If
        Next
        Return True
    End Function

#End Region

#Region "GetFormatedFileProgress "

    ''' <summary>
    ''' Formatiert einen Byte dezimalen Wert in einer String Ein/Ausgabe
    ''' </summary>
    ''' <param name="written"></param>
    ''' <param name="overall"></param>
    ''' <param name="IEC">True: Wenn die SI Binär Prefixe verwendet werden sollen (z.B. MiB statt MB!)</param>
    ''' <returns></returns>
    ''' <remarks>HINWEIS: Binär Prefixe gemäss SI Einheitsystemstandard (IEC 60027-1)
    '''           hier sei explizit auf die WikipediaEinträge zu den Binär Prefixen und dem SI Einheitssystem verwiesen.
    ''' </remarks>
    Public Shared Function GetFormatedFileProgress(written As Long, overall As Long, ByVal IEC As Boolean) As String
        ' The unit is chosen from overall alone, so written is shown in that same unit. IEC
        ' changes only the label, because the divisors are always binary. Limits are strict: an
        ' overall of exactly 1048576 shows as "1,024.00 KiB". With written 524288 and overall
        ' 3145728 the result is "0.50 / 3.00 MiB", using current culture separators.
        Dim divider As Double
        Dim formatString As String
        'Teilende Zahl Berechnen die als Grösste Einheit verwedung Findet
        'Desweiteren den Formatierungs String zusammenstellen
        If overall > 1073741824 Then
            divider = 1073741824.0
            formatString = If(IEC, "{0:n2} / {1:n2} GiB", "{0:n2} / {1:n2} GB")
        ElseIf overall > 1048576 Then
            divider = 1048576.0
            formatString = If(IEC, "{0:n2} / {1:n2} MiB", "{0:n2} / {1:n2} MB")
        ElseIf overall > 1024 Then
            divider = 1024
            formatString = If(IEC, "{0:n2} / {1:n2} KiB", "{0:n2} / {1:n2} KB")
        Else
            divider = 1
            formatString = "{0:n} / {1:n} B"
        End If

        Return String.Format(formatString, written / divider, overall / divider)
    End Function

#End Region

#Region "CanUserCreateDirectories"

    ''' <summary>
    ''' Filtert aus einer Regelsammlung die FileSystemAccessRules heraus
    ''' </summary>
    ''' <param name="lst">Sammlung der AccessRules die gefiltert wird.</param>
    ''' <returns>Liste der enthaltenen FileSystemAccessRules</returns>
    ''' <remarks></remarks>
    Private Shared Function FilterFileSystemRights(lst As AuthorizationRuleCollection) As List(Of FileSystemAccessRule)

        ' Keeps only FileSystemAccessRule entries and skips other rule types in the collection.
        Dim result As New List(Of FileSystemAccessRule)

        For Each item As AuthorizationRule In lst
            Dim accessrule = TryCast(item, FileSystemAccessRule)
            If accessrule IsNot Nothing Then
                result.Add(accessrule)
            End If
        Next
        Return result

    End Function

    ''' <summary>
    ''' Konvertiert einen Windows Directory Access Table Datum String in ein DateTime Objekt.
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    ''' <remarks>FormatString: yyyyMMddHHmmss</remarks>
    Private Shared Function ToDate(str As String) As DateTime

        ' Expects at least 14 digits in yyyyMMddHHmmss order. Shorter text makes Substring throw
        ' ArgumentOutOfRangeException, and non-digits make Integer.Parse throw FormatException.
        ' The resulting DateTime has Kind Unspecified.
        Dim year = Integer.Parse(str.Substring(0, 4))
        Dim month = Integer.Parse(str.Substring(4, 2))
        Dim day = Integer.Parse(str.Substring(6, 2))

        Dim hour = Integer.Parse(str.Substring(8, 2))
        Dim minute = Integer.Parse(str.Substring(10, 2))
        Dim second = Integer.Parse(str.Substring(12, 2))

        Return New DateTime(year, month, day, hour, minute, second)

    End Function

    ''' <summary>
    ''' Testet perakutiv ob der Teilpfad aDirPath angelegt werden kann.
    ''' </summary>
    ''' <param name="aDirPath">Teilpfad der angelegt werden soll</param>
    ''' <returns>True: Wenn es funktioniert False: Sonst</returns>
    ''' <remarks></remarks>
    Public Shared Function TestIfDirectoryCanBeCreated(aDirPath As String) As Boolean
        If (aDirPath Is Nothing) Then Throw New ArgumentNullException("aDirPath")
        ' An existing directory is refused up front because the Finally block deletes the path,
        ' which would otherwise remove a directory that was already there.
        If (Directory.Exists(aDirPath)) Then Throw New IOException("The directory " & aDirPath & " already exists")

        ' Any exception during creation counts as False. The Finally block runs even after Return
        ' True, so the test directory is removed either way.
        Try
            Directory.CreateDirectory(aDirPath)
            Return True
        Catch ex As Exception
        Finally
            If (Directory.Exists(aDirPath)) Then
                Directory.Delete(aDirPath)
            End If
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Überprüft die Rechte des Benutzers um ein Verzeichnis in aDirPath anzulegen.
    ''' </summary>
    ''' <param name="aDirPath">Pfad der Überprüft wird.</param>
    ''' <returns>True: Wenn der Benutzer Berechtigt ist ein Verzeichniss anzulegen.</returns>
    ''' <remarks>Windows 7 Version Prototyp 1 für UNC-Pfade wird erzwungen zu testen ob der Benutzer ein Verzeichnis anlegen darf.</remarks>
    Public Shared Function CanUserCreateDirectories(ByVal aDirPath As String) As Boolean
        Dim rootPart As String = Path.GetPathRoot(aDirPath)
        ' UNC roots cannot be matched to a DriveInfo, so the right is probed by really creating
        ' and deleting a free test folder.
        If rootPart.StartsWith("\\") Then
            Dim newDirName As String = GetNextFreeFolderName(aDirPath, "Test")
            newDirName = Path.Combine(aDirPath, newDirName)
            Return TestIfDirectoryCanBeCreated(newDirName)
        End If
        For Each drive In DriveInfo.GetDrives()
            If (drive.RootDirectory.FullName.Equals(rootPart, StringComparison.OrdinalIgnoreCase)) Then
                Select Case drive.DriveType
                    ' Mapped network drives are probed the same way as UNC paths.
                    Case DriveType.Network
                        Dim newDirName As String = GetNextFreeFolderName(aDirPath, "Test")
                        newDirName = Path.Combine(aDirPath, newDirName)
                        Return TestIfDirectoryCanBeCreated(newDirName)
                    ' Optical drives always count as not writable.
                    Case DriveType.CDRom
                        Return False
                    ' Local drives are judged from the directory ACL. For a directory, AppendData
                    ' has the same value as CreateDirectories.
                    Case Else
                        Return CheckFileSystemRightState(aDirPath, FileSystemRights.AppendData)
                End Select
            End If
        Next
        ' A root that matches no present drive, such as the empty root of a relative path, gives
        ' False.
        Return False
    End Function

    ''' <summary>
    ''' Testet ob der Anmeldedatenkontext testCase erfüllt
    ''' </summary>
    ''' <param name="localPath">LokalerPfad der getestet wird</param>
    ''' <param name="testCase">Der Test ob der LocalPath das Recht besitzt</param>
    ''' <returns>True: wenn bei localPath das Recht testCase verwendet werden darf</returns>
    ''' <remarks></remarks>
    Public Shared Function CheckFileSystemRightState(localPath As String, testCase As FileSystemRights) As Boolean
        ' Throws if the directory is missing or its ACL cannot be read.
        Dim acl As DirectorySecurity = Directory.GetAccessControl(localPath)
        Dim NTAccountRights As AuthorizationRuleCollection
        NTAccountRights = acl.GetAccessRules(True, True, GetType(System.Security.Principal.NTAccount))

        Using currentIdentity As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim currentWindowsGroups = currentIdentity.Groups
        Dim currentWindowsPrincipal As New WindowsPrincipal(currentIdentity)

        Dim filterdList As List(Of FileSystemAccessRule) = FilterFileSystemRights(NTAccountRights)

        ' All deny rules are scanned before any allow rule, so a matching deny wins regardless of
        ' rule order.
        For Each cacl In filterdList
            If (currentWindowsGroups.Contains(cacl.IdentityReference) OrElse currentWindowsPrincipal.IsInRole(cacl.IdentityReference.Value)) Then
                ' A rule counts only if it covers every bit of testCase.
                If ((cacl.FileSystemRights And testCase) = testCase AndAlso cacl.AccessControlType = AccessControlType.Deny) Then
                    Return False
                End If
            End If
        Next
        For Each cacl In filterdList
            If (currentWindowsGroups.Contains(cacl.IdentityReference) OrElse currentWindowsPrincipal.IsInRole(cacl.IdentityReference.Value)) Then
                If ((cacl.FileSystemRights And testCase) = testCase AndAlso cacl.AccessControlType = AccessControlType.Allow) Then
                    Return True
                End If
            End If
        Next
        End Using
        ' Without a matching allow rule the result is False, so an empty ACL grants nothing.
        Return False
    End Function
#End Region


    ''' <summary>
    ''' Überprüft ob der Lokale pfad Beschreibbar ist.
    ''' </summary>
    ''' <param name="aPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsWriteableFile(ByVal aPath As String) As Boolean

        ' Throws for a missing file. The read-only attribute returns False before the ACL is read.
        Dim attribs = File.GetAttributes(aPath)
        If ((attribs And FileAttributes.ReadOnly) = FileAttributes.ReadOnly) Then Return False

        Dim acl = File.GetAccessControl(aPath)

        Dim NTAccountRights As AuthorizationRuleCollection
        ' Rules are read as SecurityIdentifier so they compare directly with the group SIDs and
        ' the user SID string.
        NTAccountRights = acl.GetAccessRules(True, True, GetType(System.Security.Principal.SecurityIdentifier))

        Dim CurrentUserNode As System.Security.Principal.IdentityReferenceCollection
        CurrentUserNode = WindowsIdentity.GetCurrent().Groups

        Dim CurrenUserIDStr As String

        CurrenUserIDStr = WindowsIdentity.GetCurrent.User.Value

        ' The deny pass comes first, so any matching WriteData deny overrides an allow.
        For Each item As AuthorizationRule In NTAccountRights
            Dim ntaccountRight = TryCast(item, FileSystemAccessRule)
            If ntaccountRight IsNot Nothing Then
                If CurrentUserNode.Contains(ntaccountRight.IdentityReference) OrElse ntaccountRight.IdentityReference.Value = CurrenUserIDStr Then
                    If ntaccountRight.AccessControlType = AccessControlType.Deny Then
                        If ((ntaccountRight.FileSystemRights And FileSystemRights.WriteData) = FileSystemRights.WriteData) Then
                            Return False
                        End If
                    End If
                End If
            End If
        Next

        For Each item As AuthorizationRule In NTAccountRights
            Dim ntaccountRight = TryCast(item, FileSystemAccessRule)
            If ntaccountRight IsNot Nothing Then

                If CurrentUserNode.Contains(ntaccountRight.IdentityReference) OrElse ntaccountRight.IdentityReference.Value = CurrenUserIDStr Then

                    If ntaccountRight.AccessControlType = AccessControlType.Allow Then
                        If ((ntaccountRight.FileSystemRights And FileSystemRights.WriteData) = FileSystemRights.WriteData) Then
                            Return True
                        End If
                    End If
                End If
            End If
        Next

        ' Only WriteData is checked. With no matching allow rule the result is False.
        Return False

    End Function


End Class

End Namespace
