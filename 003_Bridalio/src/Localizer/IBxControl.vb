Namespace Localizer
''' <summary>
''' A control whose Text is a localized string. StringProvider.UpdateControl reads GetStringID and
''' WithColon to set the Text of every control added with AddControl.
''' </summary>
Public Interface IBxControl
    Property TextStringID() As Integer
    Property TextWithColon() As Boolean
    Function GetStringID() As Integer
    Function WithColon() As Boolean
End Interface
End Namespace
