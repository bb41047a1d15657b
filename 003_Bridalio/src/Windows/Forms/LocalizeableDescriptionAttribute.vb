' Description attribute that fetches its text from Localizer.StringProvider by numeric ID each
' time Description is read.
Imports System.ComponentModel
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class LocalizeableDescriptionAttribute
    Inherits DescriptionAttribute

    Private myID As Integer

    Public Overrides ReadOnly Property Description() As String
        Get
            Return Localizer.StringProvider.GetStringByID(myID, False)
        End Get
    End Property

    Public Sub New(ByVal id As Integer)
        myID = id
    End Sub
End Class
End Namespace
