' Category attribute whose text comes from Localizer.StringProvider by the numeric ID given to the
' constructor; the category name passed in is ignored.
Imports System.ComponentModel

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class LocalizeableCategoryAttribute
    Inherits CategoryAttribute

    Private myID As Integer

    Protected Overrides Function GetLocalizedString(ByVal value As String) As String
        Return Localizer.StringProvider.GetStringByID(myID, False)
    End Function

    Public Sub New(ByVal id As Integer)
        myID = id
    End Sub
End Class
End Namespace
