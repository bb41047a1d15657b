Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Bridalio.Localizer.StringProvider

Namespace Windows.Forms

    ''' <summary>
    ''' Holds one licence record: the entered product key, the owner fields, the activation key and
    ''' two start dates used for a 30-day trial. The record round-trips through GetState and the
    ''' string constructor.
    ''' </summary>
    <ComVisible(True)> Public NotInheritable Class BxLicence
        Property Company() As String
        Property Licensee() As String
        ''' <summary>
        ''' Keeps this initializer value, including the time of day, when a saved state has no
        ''' activation fields or its last-start field fails to parse; the parameterless constructor
        ''' replaces it with today's midnight.
        ''' </summary>
        Property DateOfFirstProgrammStart() As Date = Now
        Property DateOfLastProgramStart() As Date = Now
        Property ActivationKey() As String
        Property ProductKey() As String
        ReadOnly Property ProductKeyHash() As String
            Get
                ' SHA-1 of the product key's ASCII bytes as 40 uppercase hex characters; the same
                ' value is sent to the activation server and mixed into the activation key.
                Return ByteArray2HexString(GetProductKeyHash(String2ByteArray(ProductKey)))
            End Get
        End Property

        ''' <summary>
        ''' Checks the registration, by checking the registration file.
        ''' </summary>
        ''' <param name="aStream">A stream to check (could be a NetworkStream or just a FileStream).</param>
        ''' <returns>True if the program has been correctly registered yet, false if not.</returns>
        Friend Function IsRegistrationValid(aStream As Stream, aProductKey As String) As Boolean
            Dim isValid As Boolean = False
            Dim loadFailed As Boolean = False
            Dim copyenteredError As Integer = 0

            ' The whole stream must hash to the one expected digest before any key record is
            ' looked up.
            If (IsRegFileCorrupted(aStream)) Then
                MsgBox(Strings.Dialogs.Activation.RegistrationFileIsCorrupt, MsgBoxStyle.Critical)
            Else
                If IsAllreadyRegistered(aStream, aProductKey) Then
                    isValid = True
                    loadFailed = True
                End If

                ' Each pass shows the registration dialog once. A result other than OK or Cancel
                ' repeats it, and from the fourth pass on the counter ends the loop after that
                ' dialog, so at most four dialogs appear.
                Do While Not isValid AndAlso Not IsAllreadyRegistered(aStream, aProductKey)
                    copyenteredError += 1
                    If copyenteredError > 3 Then isValid = True
                    Dim RegDlg As New RegistrationForm
                    Select Case RegDlg.ShowDialog
                        Case DialogResult.OK
                            isValid = True
                            loadFailed = True
                        Case DialogResult.Cancel
                            isValid = True
                    End Select
                Loop
            End If

            ' True when a matching key record was found at once or the dialog closed with OK; a
            ' corrupt stream, Cancel, or four passes without OK give False.
            Return loadFailed
        End Function


        Public ReadOnly Property IsActivated() As Boolean
            Get
                ' Activated, if:
                ' 1) there is a valid activation key and
                ' 2) the activation key belongs to the current product key and
                ' 3) DateOfLastProgramStart is not in the future
                If Now.Ticks < DateOfLastProgramStart.Ticks Then Return False
                If String.IsNullOrEmpty(ActivationKey) OrElse String.IsNullOrEmpty(ProductKey) Then Return False
                ' The stored key must equal the first eight hex characters of SHA-1 over the
                ' product key hash plus the volume ID.
                Return ActivationKey.Equals(CalculateActivationKey(GetVolumeID, ProductKeyHash))
            End Get
        End Property

        Public ReadOnly Property RemainigDays() As Integer
            Get
                ' Counts 30 calendar days from the first start date: a first start 10 days ago
                ' gives 20, 35 days ago gives max(0, -5) = 0, after which IsUseable depends only
                ' on activation.
                Return CInt(Math.Max(0, 30 - Now.Date.Subtract(DateOfFirstProgrammStart.Date).TotalDays))
            End Get
        End Property

        Public ReadOnly Property IsUseable() As Boolean
            Get
                Return (IsActivated OrElse (RemainigDays > 0))
            End Get
        End Property

        Public Function DoActivate(showDialog As Boolean) As Boolean
            ' Today's midnight is stored before the check, so the future-date test in IsActivated
            ' compares the current time against the start of today.
            DateOfLastProgramStart = Now.Date
            Dim aborted As Boolean = False
            If Not IsActivated Then
                If showDialog Then
                    Dim myActivation As New Activation()
                    myActivation.Licence = Me
                    If myActivation.ShowDialog() <> DialogResult.Yes Then
                        aborted = True
                    End If
                End If
            Else
                aborted = True
            End If

            ' True when already activated or when the shown dialog closed with anything but Yes;
            ' False when the dialog ended with Yes or no dialog was allowed, and
            ' CheckActivationState stops on False.
            Return aborted
        End Function

        Public Function GetActivationInfo() As String
            If IsActivated Then Return Strings.Common.Yes
            Return Strings.Common.No
        End Function

        Public Function ProductID(aProductKey As String) As String
            Dim anID As String = Nothing
            If Not (String.IsNullOrEmpty(aProductKey)) Then
                ' Same digest as ProductKeyHash but for any given key; null or empty input yields
                ' Nothing instead of a hash.
                anID = ByteArray2HexString(GetProductKeyHash(String2ByteArray(aProductKey)))
            End If
            Return anID
        End Function

        ''' <summary>
        ''' Uppercase hex form of the 20-byte SHA-1 digest the registration stream must produce, in
        ''' the exact format ByteArray2HexString returns.
        ''' </summary>
        Private Const ShouldHave = "FE09C53D352BD058930C226E2930276E0F843120"

        Public Function IsRegFileCorrupted(aStream As Stream) As Boolean
            Dim FileIsCorrupted As Boolean = True
            ' Hashes from the stream's current position to its end and leaves the position there;
            ' IsFullKeyValid seeks absolutely, so it still reads from the start afterwards.
            Dim got As String = ByteArray2HexString(GetRegfileHash(aStream))
            If got.Equals(ShouldHave) Then
                FileIsCorrupted = False
            End If

            Return FileIsCorrupted
        End Function

        Private Shared Function GetRegfileHash(aStream As Stream) As Byte()
            Dim hasher As New SHA1CryptoServiceProvider
            Dim result As Byte() = hasher.ComputeHash(aStream)
            Return result
        End Function

        Public Function GetLicenseName() As String
            Dim neutralLicense As String = Strings.Software.ProgStudio.Licenses.LicenseCommunity
            Dim name As String
            If Not String.IsNullOrEmpty(ProductKey) Then
                ' Only the first character chooses the edition, ignoring case; an unknown letter
                ' falls back to the community licence, as does a missing key.
                Select Case ProductKey(0)
                    Case "H"c, "h"c
                        name = Strings.Software.ProgStudio.Licenses.LicensePersonal
                    Case "E"c, "e"c
                        name = Strings.Software.ProgStudio.Licenses.LicenseEducational
                    Case "P"c, "p"c
                        name = Strings.Software.ProgStudio.Licenses.LicenseProfessional
                    Case "T"c, "t"c
                        name = "Chip-Tuner (Bundled)"
                    Case "S"c, "s"c
                        name = "Chip-Tuner (Standalone)"
                    Case Else
                        name = Strings.Software.ProgStudio.Licenses.LicenseCommunity
                End Select
            Else
                name = neutralLicense
            End If

            Return name
        End Function

        Public ReadOnly Property IsStandaloneProgTuner() As Boolean
            Get
                ' Only an uppercase S counts here, whereas GetLicenseName accepts either case.
                If ProductKey IsNot Nothing AndAlso ProductKey.StartsWith("S") Then Return True
                Return False
            End Get
        End Property

        Public ReadOnly Property IsBundledProgTuner() As Boolean
            Get
                If ProductKey IsNot Nothing AndAlso ProductKey.StartsWith("T") Then Return True
                Return False
            End Get
        End Property

        Private Shared Function ByteArray2HexString(Hashbytes As Byte()) As String
            Dim sbHashKey As String = BitConverter.ToString(Hashbytes)
            ' BitConverter writes "AB-CD-..." in uppercase; dropping the dashes leaves two
            ' characters per byte, 40 for a SHA-1 digest.
            sbHashKey = Regex.Replace(sbHashKey, "-", "")
            Return sbHashKey
        End Function

        Friend Shared Function String2ByteArray(aString As String) As Byte()
            Dim enc As New ASCIIEncoding
            ' Characters outside ASCII are encoded as "?", so keys differing only in such
            ' characters produce the same bytes and hash.
            Return enc.GetBytes(aString)
        End Function

        ''' <summary>
        ''' Reads the stream as consecutive 20-byte SHA-1 digests and succeeds if any record equals
        ''' the key's digest. A 45-byte stream is checked at offsets 0 and 20, and its trailing 5
        ''' bytes are ignored.
        ''' </summary>
        Public Function IsFullKeyValid(aStream As Stream, aProductKey As String) As Boolean
            Dim aValidKeyWasEntered As Boolean = False

            Dim checkHash As Byte() = GetProductKeyHash(String2ByteArray(aProductKey))
            Dim readHash As Byte() = New Byte(19) {}
            For i As Integer = 0 To CInt(aStream.Length \ 20) - 1
                aStream.Seek(i * 20, SeekOrigin.Begin)
                aStream.Read(readHash, 0, readHash.Length)
                Dim readAndEnteredKeyEqual As Boolean = True
                For k As Integer = 0 To checkHash.GetUpperBound(0)
                    If Not checkHash(k).Equals(readHash(k)) Then
                        readAndEnteredKeyEqual = False
                        Exit For
                    End If
                Next
                If readAndEnteredKeyEqual Then
                    aValidKeyWasEntered = True
                    Exit For
                End If
            Next
            Return aValidKeyWasEntered
        End Function

        Friend Shared Function GetProductKeyHash(key As Byte()) As Byte()
            Dim hasher As New SHA1CryptoServiceProvider
            Return hasher.ComputeHash(key)
        End Function

        Public Function IsAllreadyRegistered(aStream As Stream, aProductKey As String) As Boolean
            ' Holding Ctrl and Shift together replaces the key with an empty string before the
            ' lookup.
            If (Control.ModifierKeys And (Keys.Control Or Keys.Shift)) = (Keys.Control Or Keys.Shift) Then
                aProductKey = String.Empty
            End If
            Dim aValidKeyWasEntered = False
            If (IsFullKeyValid(aStream, aProductKey)) Then aValidKeyWasEntered = True
            Return aValidKeyWasEntered
        End Function

        Public Function DoInternetActivation() As Boolean
            Dim ok As Boolean = False
            Dim volDID As String = GetVolumeID()
            Dim prodkey As String = ByteArray2HexString(GetProductKeyHash(String2ByteArray(ProductKey)))
            Dim newKey As String = GetActivationKeyFromServer(volDID, prodkey)
            ' An empty result means the request failed. The server's key is accepted only if it
            ' equals the key computed locally from the same inputs.
            If newKey.Length = 0 Then Return ok
            Dim result As String = CalculateActivationKey(GetVolumeID, prodkey)
            If newKey.Equals(result) Then
                ActivationKey = newKey
                ok = True
            End If

            Return ok
        End Function

        Public Function GetVolumeID() As String
            ' Returns a fixed identifier, so the activation key depends only on the product key
            ' hash wherever it runs.
            Return "MONO-VID"
        End Function

        Private Shared Function GetActivationKeyFromServer(volID As String, ByRef Hashkey As String) As String
            Dim wc As New WebClient
            ' Clearing the proxy sends the request directly instead of through the system's
            ' default proxy.
            wc.Proxy = Nothing
            wc.QueryString.Add("psID", Hashkey)
            wc.QueryString.Add("instID", volID)
            Dim result As String
            Try
                ' Only the first eight characters of the reply are kept, matching
                ' CalculateActivationKey's length. Any exception, including a reply shorter than
                ' eight characters, yields an empty string.
                result = wc.DownloadString("http://activation.example/php/prog-studio-activation/activation.php").Substring(0, 8)
            Catch ex As Exception
                result = ""
            End Try
            Return result
        End Function


        Friend Shared Function CalculateActivationKey(volID As String, Hashkey As String) As String
            ' The hash comes before the volume ID; swapping the order would change every key.
            Dim sKey As String = Hashkey + volID
            Dim hasher As New SHA1CryptoServiceProvider
            Dim bytes As Byte() = String2ByteArray(sKey)
            ' Eight hex characters are the first four digest bytes.
            Return ByteArray2HexString(hasher.ComputeHash(bytes)).Substring(0, 8)
        End Function

        ''' <summary>
        ''' Dates are stored as ticks XORed with a constant; XOR is its own inverse, so the
        ''' constructor applies the same constant to restore the exact ticks.
        ''' </summary>
        Public Function GetState() As String
            Dim stateElements As New List(Of String)

            stateElements.Add(ProductKey)
            stateElements.Add(Licensee)
            stateElements.Add(Company)
            stateElements.Add(ActivationKey)
            ' short key ma scramblet werden, da die rechte (und linke) Bytes haeufig 0 sind und somit der Wert der Laenge des Strings entspricht -> Fehler beim Laden.
            stateElements.Add((DateOfLastProgramStart.Ticks Xor &HAAAAAAAA).ToString)
            ' short key ma scramblet werden, da die rechte (und linke) Bytes haeufig 0 sind und somit der Wert der Laenge des Strings entspricht -> Fehler beim Laden.
            stateElements.Add((DateOfFirstProgrammStart.Ticks Xor &HAAAAAAAA).ToString)

            ' Six fields in fixed order, read back by index in the string constructor; a field
            ' containing ";" would shift the later fields on load.
            Return Join(stateElements.ToArray, ";")
        End Function

        ''' <summary>
        ''' Needs at least three fields, which are read outside the Try. With four or five fields,
        ''' the missing index throws inside the Try, resetting the activation key to "none" and the
        ''' last start to today while the first start keeps its initializer.
        ''' </summary>
        Sub New(aState As String)
            Dim stateElements() As String = Split(aState, ";")
            ProductKey = stateElements(0)
            Licensee = stateElements(1)
            Company = stateElements(2)
            Try

                If stateElements.Length > 3 Then 'abartige erweiterungen fuer aktivierung
                    ActivationKey = stateElements(3)
                    'short key ma scramblet werden, da die rechte (und linke) Bytes haeufig 0 sind und somit der Wert der Laenge des Strings entspricht -> Fehler beim Laden.
                    DateOfLastProgramStart = New DateTime(CLng(stateElements(4)) Xor &HAAAAAAAA)
                    'short key ma scramblet werden, da die rechte (und linke) Bytes haeufig 0 sind und somit der Wert der Laenge des Strings entspricht -> Fehler beim Laden.
                    DateOfFirstProgrammStart = New DateTime(CLng(stateElements(5)) Xor &HAAAAAAAA)
                End If
            Catch ex As Exception
                ActivationKey = "none"
                DateOfLastProgramStart = Now.Date
            End Try
        End Sub

        Sub New()
            ' "none" has four characters and can never equal an eight-character computed key, so a
            ' new licence is not activated until a real key is set.
            ActivationKey = "none"
            DateOfLastProgramStart = Now.Date
            DateOfFirstProgrammStart = Now.Date
        End Sub
    End Class


    ''' <summary>
    ''' Process-wide list of licences, created lazily through GetInstance and persisted as one
    ''' string of licence states.
    ''' </summary>
    <ComVisible(True)> Public Class BxLicenseCollection
        Inherits [Shared].Collections.BxGenericCollectionWithChangeEvent(Of BxLicence)

        Private Shared mySingleton As BxLicenseCollection

        Public Shared Function GetInstance() As BxLicenseCollection
            If mySingleton Is Nothing Then
                mySingleton = New BxLicenseCollection
            End If
            Return mySingleton
        End Function

        ''' <summary>
        ''' True only for a standalone key that is activated or still inside its trial; a bundled
        ''' key never satisfies it.
        ''' </summary>
        Public Function ContainsValidStandaloneProgTunerLicense() As Boolean
            For Each lic In Me
                If lic.IsStandaloneProgTuner Then
                    If lic.IsUseable Then
                        Return True
                    End If
                End If
            Next
            Return False
        End Function

        Public Function ContainsValidBundledProgTunerLicense() As Boolean
            For Each lic In Me
                If lic.IsBundledProgTuner Then
                    If lic.IsUseable Then
                        Return True
                    End If
                End If
            Next
            Return False
        End Function

        Private Sub New()

        End Sub

        ''' <summary>
        ''' Matches keys ignoring case, while RemoveProductKey compares ordinally with case.
        ''' </summary>
        Public Overloads Function Contains(aProductKey As String) As Boolean
            For Each lic In Me
                If lic.ProductKey.Equals(aProductKey, StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            Next
            Return False
        End Function

        Public Sub RemoveProductKey(aProductKey As String)
            For Each lic In Me
                If lic.ProductKey.Equals(aProductKey) Then
                    ' Leaving right after Remove ends the enumeration, so only the first match is
                    ' removed and the loop never advances over the changed collection.
                    Remove(lic)
                    Exit Sub
                End If
            Next
        End Sub

        Public Function GetState() As String
            Dim fullstate As New List(Of String)
            For Each lic In Me
                fullstate.Add(lic.GetState)
            Next
            ' Each licence's fields already use ";", so the longer "-+-" separator keeps records
            ' apart; a field containing "-+-" would split a record on load.
            Return Microsoft.VisualBasic.Join(fullstate.ToArray, "-+-")
        End Function

        Public Sub SetState(aState As String)
            If Not String.IsNullOrEmpty(aState) Then
                Dim fullstate() As String = Split(aState, "-+-")
                ' Null or empty input leaves the collection untouched. Otherwise the contents are
                ' replaced silently, and listeners get one change event after all licences are
                ' added.
                ClearSilent()
                For Each element In fullstate
                    AddSilent(New BxLicence(element))
                Next
                RaiseCollectionChangedEvent()
            End If
        End Sub

        Public Function CheckActivationState() As Boolean
            For Each lic In Me
                ' Stops at the first licence whose DoActivate returns False, so later licences get
                ' no dialog; an empty collection returns True.
                If Not lic.DoActivate(True) Then Return False
            Next
            Return True
        End Function
    End Class

End Namespace
