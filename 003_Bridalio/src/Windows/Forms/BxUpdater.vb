Option Explicit On
Option Strict On

Imports System.Configuration
Imports Bridalio.Shared.Number
Imports Bridalio.Configuration
Imports Bridalio.Localizer

Namespace Windows.Forms

    ''' <summary>
    ''' Runs an update check in the background and offers to start a separate updater tool.
    ''' CheckForUpdatesAvailable starts the worker, which fills ProductVersionInfo and starts
    ''' downloading the info file. The downloader's completion event parses the file into those same
    ''' entries. CheckForUpdates then compares the versions and, if the user agrees,
    ''' StartProgUpdater prepares a folder and launches the tool.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> Public Class BxUpdater

        ''' <summary>
        ''' Keys for ProductVersionInfo; GetProductVersionsFromServer maps the component names read
        ''' from the info file onto these keys.
        ''' </summary>
        Public Enum BxComponents
            ProgExpressSetup_Exe
            ProgStudioSetup_Exe
            ChipDb_Db3
        End Enum

        ''' <summary>
        ''' WithEvents lets the DoWork handler be attached by its Handles clause, so RunWorkerAsync
        ''' ends up in backgroundWorker_DoWork.
        ''' </summary>
        Private WithEvents mBackgroundWorker As New System.ComponentModel.BackgroundWorker
        ''' <summary>
        ''' The info file is read from this address both by the instance flow through mBxDownloader
        ''' and by the shared GetOnlineComponentInfo.
        ''' </summary>
        Private Const UpdateInfoURL As String = "http://updates.example/info/BxVersionInfo.txt"
        ''' <summary>
        ''' WithEvents lets its DownloadStringCompletedEvent reach GetProductVersionsFromServer,
        ''' which continues the update check.
        ''' </summary>
        Private WithEvents mBxDownloader As New BxDownloader()

        ''' <summary>
        ''' State shared by the whole check: CreateProductComponentCollection fills it with
        ''' installed data, GetProductVersionsFromServer adds the online values, and CheckForUpdates
        ''' and SaveProgUpdaterIni read it; there is one entry per component key.
        ''' </summary>
        Dim ProductVersionInfo As New Dictionary(Of BxComponents, BxComponentVersionInfo)


        ''' <summary>
        ''' Returns at once, and the outcome reaches the user only through the dialog in
        ''' CheckForUpdates; as with any BackgroundWorker, calling again while a run is still busy
        ''' raises InvalidOperationException.
        ''' </summary>
        Public Sub CheckForUpdatesAvailable(ByVal Product As BxProducts)
            'get component version infos from server and store it in a list as background
            'job.
            mBackgroundWorker.RunWorkerAsync(Product)
        End Sub


        ''' <summary>
        ''' Runs on a thread-pool thread, and e.Argument holds the product passed to RunWorkerAsync;
        ''' no e.Result is set.
        ''' </summary>
        Private Sub backgroundWorker_DoWork _
                    ( _
                    ByVal sender As Object, _
                    ByVal e As System.ComponentModel.DoWorkEventArgs _
                    ) _
                    Handles mBackgroundWorker.DoWork

            'see https://msdn.microsoft.com/en-us/library/cc221403(VS.95).aspx

            Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

            'build the component collection of the product, then request the
            'version info file from the server
            CreateProductComponentCollection(CType(e.Argument, BxProducts))

        End Sub


        ''' <summary>
        ''' Builds the local entry for the product, taking the installed version from the running
        ''' assembly's version, and then starts the download whose completion handler adds the
        ''' online values.
        ''' </summary>
        Private Sub CreateProductComponentCollection(ByVal Product As BxProducts)

            'now add each component:

            Dim CompInfo As BxComponentVersionInfo
            ' Every component entry gets the application's startup folder as its file path.
            Dim Path As String = Application.StartupPath

            ' Clearing first means a repeated check does not fail on Add with a key that is
            ' already present, and no entries from a previously checked product are left behind.
            ProductVersionInfo.Clear()

            ' A product value not listed here leaves the dictionary empty, so the later check
            ' finds no update.
            Select Case Product

                Case BxProducts.ProgExpress
                    'setup.exe:
                    CompInfo = New BxComponentVersionInfo
                    CompInfo.ComponentName = "Prog-Express"
                    CompInfo.FileName = "Prog-Express-Setup.exe"
                    CompInfo.InstalledVersion = My.Application.Info.Version.Major _
                                              & "." & My.Application.Info.Version.Minor _
                                              & "." & My.Application.Info.Version.Build _
                                              & "." & CStr(My.Application.Info.Version.MinorRevision)
                    CompInfo.FilePath = Path
                    ' This is preset to True, and an "execute" line in the info file can only set
                    ' it to True, never clear it.
                    CompInfo.ExecuteAfterDownload = True
                    ProductVersionInfo.Add(BxComponents.ProgExpressSetup_Exe, CompInfo)

                Case BxProducts.ProgStudio

                    'setup.exe:
                    CompInfo = New BxComponentVersionInfo
                    CompInfo.ComponentName = "Prog-Studio"
                    CompInfo.FileName = "Prog-Studio-Setup.exe"
                    CompInfo.InstalledVersion = My.Application.Info.Version.ToString(4)
                    CompInfo.FilePath = Path
                    CompInfo.ExecuteAfterDownload = True
                    ProductVersionInfo.Add(BxComponents.ProgStudioSetup_Exe, CompInfo)

                Case BxProducts.ProgStudioCommunity

                    'setup.exe:
                    CompInfo = New BxComponentVersionInfo
                    CompInfo.ComponentName = "Prog-Studio Community"
                    CompInfo.FileName = "Prog-Studio-Community-Setup.exe"
                    CompInfo.InstalledVersion = My.Application.Info.Version.ToString(4)
                    CompInfo.FilePath = Path
                    CompInfo.ExecuteAfterDownload = True
                    ' The community edition is stored under the ProgStudioSetup_Exe key, so the
                    ' info file's "prog-studio" component lines are applied to this entry.
                    ProductVersionInfo.Add(BxComponents.ProgStudioSetup_Exe, CompInfo)

            End Select

            ' The call returns before anything is parsed; parsing and the update decision happen
            ' in GetProductVersionsFromServer when the download completes.
            mBxDownloader.DownloadWebUrlToString(UpdateInfoURL)

        End Sub

        ''' <summary>
        ''' Downloads the info file synchronously and splits it on LF only; network errors are not
        ''' caught here and reach the caller, where GetOnlineComponentInfo catches them.
        ''' </summary>
        Private Shared Function DownloadAllLinesOfUpdateInfoFile() As String()

            Using WebAccess As New System.Net.WebClient()

                Return WebAccess.DownloadString(UpdateInfoURL).Split(ControlChars.Lf)

            End Using

        End Function

        ''' <summary>
        ''' Reads forward from the component line at aLineIndex and sets OnlineVersion and OnlineUrl
        ''' on value. It stops once both are found, at the end of the array, or at the next
        ''' component line. It returns the index of the last consumed line so the caller's For loop
        ''' resumes after it. Example: lines "#Component: A", "#Version: 1", "#URL: u", "#Component:
        ''' B" starting at 0 return 2, and the caller's Next moves to 3.
        ''' </summary>
        Private Shared Function ReadVersionAndUrl(ByVal onlineInfoTextLines As String(), ByVal aLineIndex As Integer, ByVal value As BxComponentVersionInfoOnline) As Integer

            ' The aLineIndex + 1 check keeps the look-ahead inside the array, and lines with other
            ' prefixes are skipped. A later #Version that appears before the URL is found replaces
            ' the earlier one.
            Do While aLineIndex + 1 < onlineInfoTextLines.Length AndAlso (value.OnlineVersion Is Nothing OrElse value.OnlineUrl Is Nothing)
                aLineIndex += 1
                If onlineInfoTextLines(aLineIndex).StartsWith("#Version:", StringComparison.OrdinalIgnoreCase) Then
                    value.OnlineVersion = Trim(onlineInfoTextLines(aLineIndex).Substring("#Version:".Length))
                ElseIf onlineInfoTextLines(aLineIndex).StartsWith("#URL:", StringComparison.OrdinalIgnoreCase) Then
                    value.OnlineUrl = Trim(onlineInfoTextLines(aLineIndex).Substring("#URL:".Length))
                ElseIf onlineInfoTextLines(aLineIndex).StartsWith("#Component:", StringComparison.OrdinalIgnoreCase) Then
                    ' Steps back one line so that the caller's Next lands on this component line
                    ' and handles it as a new component.
                    aLineIndex -= 1
                    Exit Do
                End If
            Loop
            Return aLineIndex
        End Function

        ''' <summary>
        ''' Downloads the whole info file again on every call and returns the first component whose
        ''' name matches case-insensitively, with its version and URL. It returns Nothing when the
        ''' download fails or no component matches.
        ''' </summary>
        Public Overloads Shared Function GetOnlineComponentInfo(ByVal aComponentName As String) As BxComponentVersionInfoOnline
            Dim value As New BxComponentVersionInfoOnline
            Dim bolFound As Boolean = False
            Try
                Dim onlineInfoFileLines As String() = DownloadAllLinesOfUpdateInfoFile()
                For i As Integer = 0 To onlineInfoFileLines.Length - 1 Step 1
                    If onlineInfoFileLines(i).StartsWith("#Component:", StringComparison.OrdinalIgnoreCase) Then
                        value.ComponentName = Trim(onlineInfoFileLines(i).Substring("#Component:".Length))
                        ' Resetting both values keeps a component that lacks a #Version or #URL
                        ' line from inheriting the previous component's values.
                        value.OnlineVersion = Nothing
                        value.OnlineUrl = Nothing
                        i = ReadVersionAndUrl(onlineInfoFileLines, i, value)
                        ' The name is compared only after ReadVersionAndUrl has advanced i, so on
                        ' a match value already holds that component's data when the loop exits.
                        bolFound = value.ComponentName.Equals(aComponentName, StringComparison.OrdinalIgnoreCase)
                        If bolFound Then Exit For
                    End If
                Next
            Catch ex As Exception
                ' Any failure, including a network error, gives the caller Nothing rather than an
                ' exception.
                value = Nothing
            End Try
            ' Without this, value would still hold the last component read even though its name
            ' did not match.
            If Not bolFound Then value = Nothing
            Return value
        End Function

        ''' <summary>
        ''' Sets up a folder under the temp path with an INI file, a copy of the updater and the
        ''' libraries it loads, and then starts the updater from there.
        ''' </summary>
        Private Sub StartProgUpdater()

            'Create ProgUpdater INI file -> see manual!
            Dim StartupPath As String
            Dim DirInfo As System.IO.DirectoryInfo
            Dim FullName As String
            Dim DevBuild As Boolean

            Try

                StartupPath = Application.StartupPath

                If Not DevBuild Then
                    ' The trailing separator makes DirInfo.FullName end in a backslash, so the
                    ' file names below are appended to it directly.
                    DirInfo = New System.IO.DirectoryInfo(System.IO.Path.GetTempPath & "\Bridalio\Prog-Updater\")
                Else
                    MsgBox("Internal ProgUpdater Test")
                    DirInfo = New System.IO.DirectoryInfo(My.Application.Info.DirectoryPath & "\Prog-Updater\")
                End If

                If Not DirInfo.Exists Then
                    ' DirectoryInfo.Create also creates any missing parent folders.
                    DirInfo.Create()
                End If

                FullName = DirInfo.FullName

                ' The INI is written before the copies, with the language and every
                ' ProductVersionInfo entry, including the online values parsed from the server.
                SaveProgUpdaterIni(FullName & "Prog-Updater.ini")

                'Copy the updater and the libraries it needs into the updater directory
                If Not DevBuild Then
                    ' Passing True overwrites copies left by an earlier run; a file that cannot be
                    ' replaced, for example one still in use, raises an exception that the Catch
                    ' below handles.
                    System.IO.File.Copy(StartupPath & "\Prog-Updater.bin", FullName & "Prog-Updater.exe", True)
                Else
                    System.IO.File.Copy(StartupPath & "\Prog-Updater.exe", FullName & "Prog-Updater.exe", True)
                End If
                ' A missing source library throws here, so the remaining copies and the launch are
                ' skipped and only the message is shown.
                System.IO.File.Copy(StartupPath & "\Bridalio.Database.dll", FullName & "Bridalio.Database.dll", True)
                System.IO.File.Copy(StartupPath & "\Bridalio.Localizer.dll", FullName & "Bridalio.Localizer.dll", True)
                System.IO.File.Copy(StartupPath & "\Bridalio.[Shared].dll", FullName & "Bridalio.[Shared].dll", True)
                System.IO.File.Copy(StartupPath & "\Bridalio.Windows.Forms.dll", FullName & "Bridalio.Windows.Forms.dll", True)
                System.IO.File.Copy(StartupPath & "\NLog.dll", FullName & "NLog.dll", True)
                System.IO.File.Copy(StartupPath & "\System.Data.SQLite.DLL", FullName & "System.Data.SQLite.DLL", True)

                'Copy BxLocalizer.db3 file to installation dir
                If Not DevBuild Then
                    ' The localizer database is copied beside the updater together with the
                    ' libraries.
                    System.IO.File.Copy(StartupPath & "\BxLocalizer.db3", FullName & "BxLocalizer.db3", True)
                Else
                    System.IO.File.Copy("X:\Softwareentwicklung\DotNet\Bridalio.Localizer\Database\BxLocalizer.db3", FullName & "BxLocalizer.db3", True)
                End If

                'Start Prog-Updater
                System.Diagnostics.Process.Start(FullName & "Prog-Updater.exe", "runas")

            Catch ex As Exception
                ' Any failure in the sequence shows only the exception message, and the steps
                ' after the failing one do not run, so the folder may be left partly filled.
                BxMsgBox.ShowDialog(ex.Message)
            End Try

        End Sub


        ''' <summary>
        ''' Parses the downloaded info file. Each line has the form "#key: value; comment". A
        ''' component line selects which ProductVersionInfo entry is current in CompInfo, and the
        ''' version, filename, url and execute lines that follow are written into that entry.
        ''' </summary>
        Private Sub GetProductVersionsFromServer _
                    ( _
                    ByVal sender As Object, _
                    ByVal e As System.Net.DownloadStringCompletedEventArgs _
                    ) _
                    Handles mBxDownloader.DownloadStringCompletedEvent

            Dim Lines() As String
            ' The TextBox is used only to split e.Result into lines through its Lines property.
            Dim tb As New TextBox

            ' A failed or cancelled download ends the check silently, with no comparison and no
            ' dialog.
            If e.Error IsNot Nothing OrElse e.Cancelled Then Exit Sub

            tb.Text = e.Result

            'get lines into an array to be able to parse:
            Lines = tb.Lines

            Dim CompInfo As BxComponentVersionInfo

            'sample for an update info file:
            '    #Component: Prog-Express;
            '          #Version: 5.1.1.11;
            '          #URL: (address of the setup file);
            'each #Component line selects the component that the following lines refer to.

            'setup default:
            CompInfo = Nothing

            'Read the possible lines and extract the value of the #Component's
            For LineNo As Integer = 0 To Lines.GetUpperBound(0)
                If Lines(LineNo) IsNot Nothing Then

                    ' Trimming allows indented lines like those in the sample, and lines that do
                    ' not start with "#" are ignored.
                    Dim Line As String = Lines(LineNo).Trim()
                    If Line.StartsWith("#") Then

                        ' For example, "#Component: X; note" becomes "Component: X; note", and the
                        ' semicolon cut below leaves "Component: X".
                        Line = Line.Substring(1).Trim()

                        'strip off any comments (e.g. "#Component: Prog-express; ")
                        If Line.Contains(";") Then Line = Line.Substring(0, Line.IndexOf(";")).Trim()

                        ' Lines that become empty after the marker and comment are removed are
                        ' skipped.
                        If Line <> "" Then

                            Dim LineCmd As String
                            Dim LineValue As String

                            'get command of line and value (if existing)
                            If Line.Contains(":") Then
                                ' The split happens at the first colon only, so a value that
                                ' contains colons itself, such as a web address, stays whole in
                                ' LineValue.
                                LineCmd = Line.Substring(0, Line.IndexOf(":")).Trim().ToLower()
                                LineValue = Line.Substring(Line.IndexOf(":") + 1).Trim()
                            Else
                                LineCmd = Line
                                LineValue = ""
                            End If

                            'check command
                            Select Case LineCmd

                                ' The component name is matched case-insensitively; a known name
                                ' whose key is not in ProductVersionInfo sets CompInfo to Nothing,
                                ' so the lines under it are ignored.
                                Case "component"

                                    'a component follows, retrieve it and set current onlinecomponent:
                                    Select Case LineValue.ToLower()

                                        Case "prog-express"
                                            If ProductVersionInfo.ContainsKey(BxComponents.ProgExpressSetup_Exe) = True Then
                                                CompInfo = ProductVersionInfo.Item(BxComponents.ProgExpressSetup_Exe)
                                            Else
                                                CompInfo = Nothing
                                            End If

                                        Case "prog-studio"
                                            If ProductVersionInfo.ContainsKey(BxComponents.ProgStudioSetup_Exe) = True Then
                                                CompInfo = ProductVersionInfo.Item(BxComponents.ProgStudioSetup_Exe)
                                            Else
                                                CompInfo = Nothing
                                            End If

                                        Case "chip database"
                                            If ProductVersionInfo.ContainsKey(BxComponents.ChipDb_Db3) = True Then
                                                CompInfo = ProductVersionInfo.Item(BxComponents.ChipDb_Db3)
                                            Else
                                                CompInfo = Nothing
                                            End If

                                        Case Else

                                    End Select

                                Case "version"
                                    'set version of current online component:
                                    If CompInfo IsNot Nothing Then
                                        ' This online version is what CheckForUpdates later
                                        ' compares with InstalledVersion.
                                        CompInfo.OnlineVersion = LineValue
                                    End If

                                Case "filename"
                                    'set the filename of the current online component
                                    If CompInfo IsNot Nothing Then
                                        ' A filename from the server replaces the name set locally
                                        ' in CreateProductComponentCollection.
                                        CompInfo.FileName = LineValue
                                    End If

                                Case "url"
                                    'set the Url of current online component
                                    If CompInfo IsNot Nothing Then
                                        CompInfo.OnlineUrl = LineValue
                                        ' Each URL line causes one extra call to mBxDownloader,
                                        ' whose reported size is stored with the entry.
                                        CompInfo.OnlineFileSize = mBxDownloader.GetUrlFileSize(CompInfo.OnlineUrl)
                                    End If

                                Case "execute"
                                    'mark the current online component to be run after download
                                    If CompInfo IsNot Nothing AndAlso LineValue.ToLower() = "true" Then
                                        CompInfo.ExecuteAfterDownload = True
                                    End If


                            End Select

                        End If

                    End If

                End If

            Next

            ' Runs even when no component line matched; an entry whose OnlineVersion was never set
            ' then compares as not newer.
            CheckForUpdates()

        End Sub

        ''' <summary>
        ''' Returns True as soon as any entry is newer and asks the user once; answering Yes starts
        ''' the updater for all entries.
        ''' </summary>
        Private Function CheckForUpdates() As Boolean

            Dim UpdatesAvailable As Boolean

            For Each onLineInfo As BxComponentVersionInfo In ProductVersionInfo.Values

                If BxUpdater.CompareVersions(onLineInfo.InstalledVersion, onLineInfo.OnlineVersion) Then
                    UpdatesAvailable = True
                    Exit For
                End If

            Next

            ' AndAlso ensures the dialog is shown only when an update was found.
            If UpdatesAvailable AndAlso BxMsgBox.ShowDialog(StringProvider.Strings.ProgUpdater.UpdatesAvailableStartUpdateTool, _
                                                    MessageBoxButtons.YesNo, _
                                                    System.Drawing.SystemIcons.Question.ToBitmap(), _
                                                    MessageBoxDefaultButton.Button1, _
                                                    Nothing, _
                                                    Nothing, _
                                                    Nothing) = DialogResult.Yes Then

                'We assume always that we want to update ALL available components.
                StartProgUpdater()

            End If

            Return UpdatesAvailable

        End Function

        Public Shared Function CompareVersions(ByVal InstalledVersion As String, ByVal OnlineVersion As String) As Boolean

            Try
                'first try to compare the versions as dates:
                Dim InstalledVersionDate As Date = CDate(InstalledVersion)
                ' CDate reads the strings with the current culture's date rules.
                If CDate(OnlineVersion) > InstalledVersionDate Then Return True

            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException

                'no dates, so compare the versions part by part
                If String.IsNullOrEmpty(OnlineVersion) OrElse String.IsNullOrEmpty(InstalledVersion) Then
                    ' A missing version on either side never counts as an update.
                    Return False
                End If


                Dim InstalledRev() As String
                Dim NewVer() As String

                InstalledRev = InstalledVersion.Trim().Split(CChar("."))
                NewVer = OnlineVersion.Trim().Split(CChar("."))

                Dim idx As Integer

                'check if an existing server value is > than the local value
                'till the array end of the local id string:

                For idx = 0 To Math.Min(InstalledRev.GetUpperBound(0), NewVer.GetUpperBound(0))

                    ' The first part where the two versions differ decides the result; equal parts
                    ' move on to the next part.
                    If BxValPlus(NewVer(idx)) > BxValPlus(InstalledRev(idx)) Then
                        'minor revision online is higher than installed
                        Return True

                    ElseIf BxValPlus(NewVer(idx)) < BxValPlus(InstalledRev(idx)) Then
                        'minor revision online is smaller than installed
                        Return False
                    End If

                Next
                'all available online data equals current local string, now check, if any online data
                'exists after the end of the local string and if so, check, if it results in a value
                'higher than 0:

                For idx = idx To NewVer.GetUpperBound(0)

                    If BxValPlus(NewVer(idx)) > 0 Then
                        Return True
                    End If

                Next

                'If the last item of online string is higher than the last item of local string,
                'return a success, otherwise there is no update available...:

                If NewVer.GetUpperBound(0) >= InstalledRev.GetUpperBound(0) AndAlso _
                   NewVer(NewVer.GetUpperBound(0)) > InstalledRev(InstalledRev.GetUpperBound(0)) Then
                    Return True
                End If

            Catch ex As Exception
                ' Any other exception from the date attempt gives False, meaning no update.
                Return False
            End Try

            'nothing newer found:
            Return False

        End Function

        ''' <summary>
        ''' Creates or overwrites the file and writes a Language line first, then lets each
        ''' ProductVersionInfo entry serialize itself into the same writer.
        ''' </summary>
        Private Sub SaveProgUpdaterIni(ByVal Filename As String)

            'write the language and the settings of all components for the updater
            Dim sw As New System.IO.StreamWriter(Filename)
            sw.WriteLine("Language: " & StringProvider.Language.ToString())
            For Each Setting As BxComponentVersionInfo In Me.ProductVersionInfo.Values
                Setting.Serialize(sw)
            Next
            sw.Close()
        End Sub


    End Class

End Namespace
