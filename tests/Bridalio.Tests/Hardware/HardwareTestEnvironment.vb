Imports System.Windows.Forms
Imports Bridalio.Database
Imports Bridalio.Hardware
Imports Bridalio.Localizer

Namespace Hardware
    Friend Module HardwareTestEnvironment
        ''' <summary>
        ''' The program finds ChipDB.db3 beside its exe; under the test runner the folder of the built
        ''' Prog-Express assembly, where the build puts it, is searched first.
        ''' </summary>
        Friend Sub UseBuiltChipDb()
            Dim dir As String = Path.GetDirectoryName(GetType(SqLiteDb).Assembly.Location)
            If Not SqLiteDb.SearchDirs.Contains(dir) Then SqLiteDb.SearchDirs.Insert(0, dir)
        End Sub

        ''' <summary>Closes the window of a control that registered for language changes and programmer scans.</summary>
        Friend Sub CloseWindowOf(ByVal control As Control)
            If TypeOf control Is ILanguageObserver Then StringProvider.RemoveLanguageObserver(DirectCast(control, ILanguageObserver))
            If TypeOf control Is Bridalio.Shared.iObserver Then BxUsbDeviceManager.Singleton.Observers.Remove(DirectCast(control, Bridalio.Shared.iObserver))
            control.FindForm().Dispose()
        End Sub
    End Module
End Namespace
