Namespace Localizer
''' <summary>
''' Implemented by every form, control and item that relabels itself. StringProvider calls
''' LanguageChanged once when the observer is added and again on each language switch.
''' </summary>
Public Interface ILanguageObserver
    Sub LanguageChanged(ByVal sender As Object)
End Interface
End Namespace
