' Event arguments that carry one BxFindReplaceOptions value, set once by the constructor and
' exposed read-only, to handlers of a search event.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
<ComVisible(True)> _
  Public Class SearchEventArgs
    Inherits EventArgs

    Private mOptions As BxFindReplaceOptions
    Public ReadOnly Property Options() As BxFindReplaceOptions
        Get
            Return mOptions
        End Get
    End Property

    Public Sub New(ByVal options As BxFindReplaceOptions)
        mOptions = options
    End Sub
End Class
End Namespace
