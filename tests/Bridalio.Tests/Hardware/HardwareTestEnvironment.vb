Imports System.Windows.Forms
Imports Bridalio.Hardware
Imports Bridalio.Localizer

Namespace Hardware
    Friend Module HardwareTestEnvironment
        ''' <summary>Closes the window of a control that registered for language changes and programmer scans.</summary>
        Friend Sub CloseWindowOf(ByVal control As Control)
            If TypeOf control Is ILanguageObserver Then StringProvider.RemoveLanguageObserver(DirectCast(control, ILanguageObserver))
            If TypeOf control Is Bridalio.Shared.iObserver Then BxUsbDeviceManager.Singleton.Observers.Remove(DirectCast(control, Bridalio.Shared.iObserver))
            control.FindForm().Dispose()
        End Sub
    End Module
End Namespace
