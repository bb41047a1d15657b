Namespace Hardware
''' <summary>
''' Device Event arguments identifying the Cypress Device ID
''' </summary>
Public Class UsbDeviceEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Set once in the constructor; the ID cannot change afterwards.
    ''' </summary>
    Private m_DeviceID As IntPtr
    Public ReadOnly Property DeviceID() As IntPtr
        <System.Diagnostics.DebuggerStepThrough()> Get
            Return Me.m_DeviceID
        End Get
    End Property

    Public Sub New(ByVal deviceID As IntPtr)
        Me.m_DeviceID = deviceID
    End Sub

End Class
End Namespace
