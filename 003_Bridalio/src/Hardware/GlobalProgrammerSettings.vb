' Holds the programmer options as shared, process-wide fields and properties so every form reads
' the same values. SendToSettingsProvider copies them into the BridalioHardware settings groups,
' and GetFromSettingsProvider copies them back, except that it forces CalculateChipChecksums to
' True. FillUnusedBytesWith has no field of its own and passes straight through to
' BxFileIO.ValueForUndefinedBytes. AllowTestAndDebugFeatures triggers a one-time search for a
' BxIntern.txt file. The file's presence enables debug features, and its key: value lines can set
' FakeAssemblyVersion, UpdateLog and two other switches. PlaceForm positions a form relative to
' BaseForm.
Imports Bridalio.Shared
Imports Bridalio.Shared.Number
Imports System.IO
Imports Bridalio.Shared.BXIO
Imports Bridalio.Software.Settings
Imports Bridalio.Windows.Forms

Namespace Hardware

    ''' <summary>
    ''' This class can be used to get and set the global programming properties.
    ''' Instead of using special settings for every control use the static properties of this class.
    ''' This is the way to have consitent property settings within PROGRAM_EXPRESS.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class GlobalProgrammerSettings

        ''' <summary>
        ''' Starts True, so the warning is on until settings are loaded.
        ''' </summary>
        Private Shared mMsgWarningFileSize As Boolean = True
        Private Shared mMsgWarningChipPositionSpecial As Boolean = True 'True, if a warning message shall be shown, if a in field can't be programmed.
        ''' <summary>
        ''' Stays Nothing unless BxIntern.txt has a version line.
        ''' </summary>
        Private Shared mFakeAssemblyVersion As String
        ''' <summary>
        ''' True exactly when a BxIntern file was found, whatever its contents.
        ''' </summary>
        Private Shared mAllowTestAndDebugFeatures As Boolean
        ''' <summary>
        ''' Lets AllowTestAndDebugFeatures run the file search only on its first call.
        ''' </summary>
        Private Shared mInternalCheckDone As Boolean
        Private Shared mCsKey As String


#Region " Shared Properties"

        ''' <summary>
        ''' Allows to enable/disable VERIFY MIN.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared RunVerifyMin As Boolean
        ''' <summary>
        ''' Plain shared fields with no validation. Each is copied both ways by the two settings
        ''' methods below, so a new option needs a line in both.
        ''' </summary>
        Public Shared RunVerifyNominal As Boolean = True
        Public Shared RunVerifyMax As Boolean
        Public Shared ByteOrderAt16BitChips As BxTypes.BxByteOrder = BxTypes.BxByteOrder.LittleEndian
        Public Shared MirrorBufferDataOnHigherChipAddressLines As Boolean = False

        Public Shared TestPinContacts As Boolean
        ''' <summary>
        ''' Determines if the overcurrent monitoring of the PROGRAM_EXPRESS is in use.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared OverCurrentMonitoring As Boolean
        Public Shared DebugMsgBoxAfterFirstTransfer As Boolean
        Public Shared CalculateChipChecksums As Boolean = True
        Public Shared PlaySoundProcessFinished As Boolean
        Public Shared SoundProcessFinishedPath As String
        Public Shared PlaySoundProcessFailed As Boolean
        Public Shared SoundProcessFailedPath As String
        ''' <summary>
        ''' WorkDirectoryUsed and WorkDirectoryPath are copied by neither settings method.
        ''' </summary>
        Public Shared WorkDirectoryUsed As Boolean
        Public Shared WorkDirectoryPath As String
        ''' <summary>
        ''' Defaults to True and is changed only by an update-log line in BxIntern.txt.
        ''' </summary>
        Private Shared mUpdateLog As Boolean = True

        Public Shared ReadOnly Property FakeAssemblyVersion As String
            Get
                Return mFakeAssemblyVersion
            End Get
        End Property

        ''' <summary>
        ''' Property to store the byte, with which remaining (Unused) bytes are ought to be filled on chip write..
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property FillUnusedBytesWith() As Byte
            Get
                Return BxFileIO.ValueForUndefinedBytes
            End Get
            Set(ByVal value As Byte)
                BxFileIO.ValueForUndefinedBytes = value
            End Set
        End Property

        ''' <summary>
        ''' Allows to enable program- and erroneous logging mechanism.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared ReadOnly Property UpdateLog() As Boolean
            Get
                Return mUpdateLog
            End Get
        End Property

        ''' <summary>
        ''' Allows to enable/disable a warning message if a programming job in field is attempted with data out of chips bounds.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property MsgWarningFileSize() As Boolean
            Get
                Return mMsgWarningFileSize
            End Get
            Set(ByVal value As Boolean)
                mMsgWarningFileSize = value
            End Set
        End Property

        Public Shared Property MsgWarningChipPositionSpecial() As Boolean
            Get
                Return mMsgWarningChipPositionSpecial
            End Get
            Set(ByVal value As Boolean)
                mMsgWarningChipPositionSpecial = value
            End Set
        End Property
#End Region

#Region "Methods"

        ''' <summary>
        ''' Hashes the UTF-8 bytes of "Bx_" &amp; Text &amp; "123" with MD5 and returns the 16-byte
        ''' result. For Text "A" the hashed string is "Bx_A123", and a Nothing Text concatenates as
        ''' empty.
        ''' </summary>
        Public Shared Function GetCsKey(ByVal Text As String) As Byte()
            Dim b As New System.Security.Cryptography.MD5CryptoServiceProvider
            Text = "Bx_" & Text & "123"
            Return b.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Text))
        End Function

        ''' <summary>
        ''' Save all current properties to the UserSettings by using My.Settings.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub SendToSettingsProvider()
            BridalioHardware.Messages.MsgWarningFileSize = GlobalProgrammerSettings.MsgWarningFileSize
            BridalioHardware.Messages.MsgWarningChipPositionSpecial = GlobalProgrammerSettings.MsgWarningChipPositionSpecial

            BridalioHardware.ChipProgramming.FillUnusedBytesWith = GlobalProgrammerSettings.FillUnusedBytesWith
            BridalioHardware.ChipProgramming.RunVerifyMin = GlobalProgrammerSettings.RunVerifyMin
            BridalioHardware.ChipProgramming.RunVerifyNominal = GlobalProgrammerSettings.RunVerifyNominal
            BridalioHardware.ChipProgramming.RunVerifyMax = GlobalProgrammerSettings.RunVerifyMax
            BridalioHardware.ChipProgramming.ByteOrderAt16BitChips = GlobalProgrammerSettings.ByteOrderAt16BitChips
            BridalioHardware.ChipProgramming.MirrorBufferDataOnHigherChipAddressLines = GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines
            BridalioHardware.ChipProgramming.TestPinContacts = GlobalProgrammerSettings.TestPinContacts
            BridalioHardware.ChipProgramming.OverCurrentMonitorung = GlobalProgrammerSettings.OverCurrentMonitoring

            BridalioHardware.Other.CalculateChipChecksums = GlobalProgrammerSettings.CalculateChipChecksums

            BridalioHardware.Sound.PlaySoundProcessFinished = GlobalProgrammerSettings.PlaySoundProcessFinished
            BridalioHardware.Sound.SoundProcessFinishedPath = GlobalProgrammerSettings.SoundProcessFinishedPath

            BridalioHardware.Sound.PlaySoundProcessFailed = GlobalProgrammerSettings.PlaySoundProcessFailed
            BridalioHardware.Sound.SoundProcessFailedPath = GlobalProgrammerSettings.SoundProcessFailedPath
        End Sub

        ''' <summary>
        ''' Load all properties from the UserSettings by using My.Settings.
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub GetFromSettingsProvider()
            GlobalProgrammerSettings.MsgWarningFileSize = BridalioHardware.Messages.MsgWarningFileSize
            GlobalProgrammerSettings.MsgWarningChipPositionSpecial = BridalioHardware.Messages.MsgWarningChipPositionSpecial

            GlobalProgrammerSettings.FillUnusedBytesWith = BridalioHardware.ChipProgramming.FillUnusedBytesWith
            GlobalProgrammerSettings.RunVerifyMin = BridalioHardware.ChipProgramming.RunVerifyMin
            GlobalProgrammerSettings.RunVerifyNominal = BridalioHardware.ChipProgramming.RunVerifyNominal
            GlobalProgrammerSettings.RunVerifyMax = BridalioHardware.ChipProgramming.RunVerifyMax
            ' CType turns the stored value into the BxByteOrder enum.
            GlobalProgrammerSettings.ByteOrderAt16BitChips = CType(BridalioHardware.ChipProgramming.ByteOrderAt16BitChips, BxTypes.BxByteOrder)
            GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines = BridalioHardware.ChipProgramming.MirrorBufferDataOnHigherChipAddressLines

            GlobalProgrammerSettings.TestPinContacts = BridalioHardware.ChipProgramming.TestPinContacts

            GlobalProgrammerSettings.OverCurrentMonitoring = BridalioHardware.ChipProgramming.OverCurrentMonitorung

            ' The stored CalculateChipChecksums value is ignored on load, so checksums are on
            ' after every load, even though SendToSettingsProvider still saves the field.
            GlobalProgrammerSettings.CalculateChipChecksums = True

            GlobalProgrammerSettings.PlaySoundProcessFinished = BridalioHardware.Sound.PlaySoundProcessFinished
            GlobalProgrammerSettings.SoundProcessFinishedPath = BridalioHardware.Sound.SoundProcessFinishedPath

            GlobalProgrammerSettings.PlaySoundProcessFailed = BridalioHardware.Sound.PlaySoundProcessFailed
            GlobalProgrammerSettings.SoundProcessFailedPath = BridalioHardware.Sound.SoundProcessFailedPath
        End Sub
#End Region


        ''' <summary>
        ''' The first call runs the file search. Later calls return the cached result, even if the
        ''' file has since appeared or been removed.
        ''' </summary>
        Public Shared Function AllowTestAndDebugFeatures() As Boolean
            If Not mInternalCheckDone Then CheckBxInternTestAndDebug()
            Return mAllowTestAndDebugFeatures
        End Function

        ''' <summary>
        ''' PlaceForm does nothing while this is Nothing.
        ''' </summary>
        Public Shared BaseForm As Form = Nothing

        ''' <summary>
        ''' Public, so a direct call repeats the search and re-applies the file's settings.
        ''' </summary>
        Public Shared Sub CheckBxInternTestAndDebug()
            Dim sFileName As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "BxIntern.txt")
            Dim reviewFolders As New List(Of String)

            ' Set before the search, so if reading the file throws, AllowTestAndDebugFeatures does
            ' not retry it.
            mInternalCheckDone = True

            reviewFolders.Add(My.Application.Info.DirectoryPath)

            reviewFolders.Add(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))

            reviewFolders.Add(Environment.GetFolderPath(Environment.SpecialFolder.Personal))

            ' Folders are tried in the order added: application folder, Desktop, then Documents.
            ' Within each folder the exact name is tried before the doubled .txt.txt name, and the
            ' first existing file wins. If none exists, sFileName ends on the last candidate,
            ' which does not exist, so the reading block is skipped.
            For Each sFolder As String In reviewFolders
                sFileName = System.IO.Path.Combine(sFolder, "BxIntern.txt")
                If System.IO.File.Exists(sFileName) Then
                    Exit For
                End If

                sFileName = System.IO.Path.Combine(sFolder, "BxIntern.txt.txt")
                If System.IO.File.Exists(sFileName) Then
                    Exit For
                End If

            Next


            Dim fiIntern As New FileInfo(sFileName)
            If fiIntern.Exists Then
                Dim textLine As String
                ' The file's existence alone enables debug features, before any line is read, so
                ' an empty file still counts.
                mAllowTestAndDebugFeatures = True
                Using sr As New StreamReader(fiIntern.FullName)
                    Do Until sr.EndOfStream
                        textLine = sr.ReadLine.Trim
                        Dim pos As Integer
                        ' Splitting at the first colon lets values contain colons, and lines with
                        ' no colon or an unknown key are ignored. For example, "Update Log :
                        ' FALSE" gives key "update log" and value "FALSE", which passes the check
                        ' and sets mUpdateLog to False.
                        pos = textLine.IndexOf(":")
                        If pos > -1 Then
                            Dim key As String = textLine.Substring(0, pos).Trim.ToLower
                            Dim value As String = textLine.Substring(pos + 1).Trim
                            Select Case key
                                Case "version"
                                    mFakeAssemblyVersion = value
                                Case "production-counter", "productioncounter", "production counter"
                                    ' The pattern admits only true or false in any case, so
                                    ' Boolean.Parse cannot fail, and any other value leaves the
                                    ' setting unchanged.
                                    If System.Text.RegularExpressions.Regex.IsMatch(value, "^(true|false)$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        BxProgExpressStatistics.Instance.ProductionCounter = Boolean.Parse(value)
                                    End If
                                Case "update-log", "updatelog", "update log"
                                    If System.Text.RegularExpressions.Regex.IsMatch(value, "^(true|false)$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        mUpdateLog = Boolean.Parse(value)
                                    End If
                                Case "disable-bx48"
                                    If System.Text.RegularExpressions.Regex.IsMatch(value, "^(true|false)$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        ' Only true acts, and false does not re-enable a scan
                                        ' already disabled. The message includes the path of the
                                        ' file that was read.
                                        If Boolean.Parse(value) Then
                                            MsgBox("The support of the Bridalio BX48 Batego is disabled through bxintern.txt." & vbCrLf & "Path: " & sFileName, MsgBoxStyle.Exclamation, "Bridalio Prog-Express")
                                            BxUsbDeviceManager.Singleton.DisableScanForBx48 = True
                                        End If
                                    End If
                            End Select

                        End If

                    Loop
                End Using
            End If

        End Sub


        ''' <summary>
        ''' Places the form's bottom-right corner 10 pixels in from BaseForm's bottom-right corner.
        ''' For example, BaseForm at (100, 50) sized 800 by 600 and a 300 by 200 form give (100 +
        ''' 800 - 300 - 10, 50 + 600 - 200 - 10) = (590, 440).
        ''' </summary>
        Public Shared Sub PlaceForm(ByVal Form As Form)
            If BaseForm IsNot Nothing Then
                Dim screen As Rectangle = System.Windows.Forms.SystemInformation.WorkingArea
                Dim NewLocation As Point 'New Location for non primary activated form
                Dim xloc As Integer
                Dim yloc As Integer

                xloc = BaseForm.Location.X + BaseForm.Width - Form.Width - 10
                yloc = BaseForm.Location.Y + BaseForm.Height - Form.Height - 10
                NewLocation = New Point(xloc, yloc)
                Form.Location = NewLocation
            End If
        End Sub

    End Class
End Namespace
