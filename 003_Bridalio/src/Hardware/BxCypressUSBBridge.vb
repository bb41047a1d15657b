Imports System.ComponentModel

Namespace Hardware
''' <summary>
''' Bridge class between the USBBridge.DLL from Cypress LTD and VB.Net
''' </summary>
Public Class BxCypressUSBBridge
    Inherits Component

End Class
End Namespace
