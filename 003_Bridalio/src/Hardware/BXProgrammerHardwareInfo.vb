' Builds a display name for a programmer from its device model and hardware version string, and
' records the pin count that goes with the model. The constructor maps the model to a pin count
' and a base name, then adds a generation suffix taken from the version. ToString returns that
' name, and the properties return the model and version as they were passed in.
Imports System.Text.RegularExpressions

Namespace Hardware

    ''' <summary>
    ''' Contains informations of the programmer
    ''' </summary>
    Public Class BxProgrammerHardwareInfo

        Private mName As String
        Private mDeviceModel As BxDeviceModel
        Private mHardwareVersion As String
        Private mPinCount As Integer

        ''' <summary>
        ''' A model that no Case matches leaves the pin count at 0 and the base name empty, so
        ''' ToString may return only a suffix or an empty string.
        ''' </summary>
        Public Sub New(deviceModel As BxDeviceModel, hardwareVersion As String)
            Dim txt As String = ""
            Me.mDeviceModel = deviceModel
            Select Case mDeviceModel
                Case BxDeviceModel.BX32
                    Me.mPinCount = 32
                    txt = "BX32 Batupo"
                Case BxDeviceModel.BX32P
                    Me.mPinCount = 32
                    txt = "BX32P Barlino"
                Case BxDeviceModel.BX40
                    Me.mPinCount = 40
                    txt = "BX40 Bagero"
                Case BxDeviceModel.BX48
                    Me.mPinCount = 48
                    txt = "BX48 Batego"
            End Select

            If hardwareVersion IsNot Nothing AndAlso hardwareVersion <> "" Then
                ' The version must be exactly two digits, a dot and two digits: "02.00" gives
                ' major 2 and adds " II", "03.00" adds " III", "01.00" adds nothing, and "2.0"
                ' fails the match.
                Dim m As Match = Regex.Match(hardwareVersion, "^(?<major>\d{2})\.(?<minor>\d{2})$")
                If m.Success = True Then
                    Dim major As Integer = CInt(m.Groups("major").Value)
                    Dim minor As Integer = CInt(m.Groups("minor").Value)
                    If major = 2 Then
                        txt &= " II"
                    ElseIf major = 3 Then
                        txt &= " III"
                    End If
                ElseIf (Bridalio.Shared.Utitilities.BxOSInfo.IsWindowsXpOrBetter AndAlso Bridalio.Shared.Number.BxValPlus(hardwareVersion) = 2.0) Then
                    txt &= " II"
                End If
            End If
            Me.mName = txt
            ' The version is stored as given, so it may be Nothing or empty.
            Me.mHardwareVersion = hardwareVersion
        End Sub

        Public ReadOnly Property DeviceModel() As BxDeviceModel
            Get
                Return Me.mDeviceModel
            End Get
        End Property

        Public ReadOnly Property HardwareVersion() As String
            Get
                Return Me.mHardwareVersion
            End Get
        End Property

        Public ReadOnly Property PinCount() As Integer
            Get
                Return Me.mPinCount
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Me.mName
        End Function

    End Class

End Namespace
