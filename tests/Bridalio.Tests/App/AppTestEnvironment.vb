Imports System.Reflection
Imports Bridalio.Database
Imports Bridalio.Software.RuntimeAccess

Namespace App
    ''' <summary>Tests that change the program's shared state (language, settings, search directories) run alone.</summary>
    <CollectionDefinition("App state", DisableParallelization:=True)>
    Public Class AppStateCollection
    End Class

    ''' <summary>
    ''' The program finds its databases beside the exe; under the test runner the entry assembly is
    ''' the runner, so the folder of the built Prog-Express.dll (where the build puts the .db3 files)
    ''' is added to the search directories.
    ''' </summary>
    Friend Module AppTestEnvironment
        Friend Sub UseBuiltDatabases()
            Dim dir As String = Path.GetDirectoryName(GetType(SqLiteDb).Assembly.Location)
            If Not SqLiteDb.SearchDirs.Contains(dir) Then SqLiteDb.SearchDirs.Insert(0, dir)
        End Sub

        ''' <summary>Forgets the loaded settings, as a new start of the program does.</summary>
        Friend Sub RestartSettings()
            GetType(BxRuntimeAccess).GetField("_SettingsLookup", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        End Sub

        ''' <summary>Runs the action while each message box that shows is closed.</summary>
        Friend Sub ClosingMessageBoxes(ByVal action As Action)
            Dim closer As New Global.System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        For Each f As Global.System.Windows.Forms.Form In Global.System.Windows.Forms.Application.OpenForms
                                            If f.Visible AndAlso f.GetType().Name = "MessageBoxForm" Then f.Close() : Return
                                        Next
                                    End Sub
            closer.Start()
            Try
                action()
            Finally
                closer.Dispose()
            End Try
        End Sub

        Friend ReadOnly Property SettingsFile As String
            Get
                Return Path.Combine(New DirectoryInfo(Global.System.Windows.Forms.Application.LocalUserAppDataPath).Parent.FullName, "settings.db3")
            End Get
        End Property
    End Module
End Namespace
