' Builds a bug report from user text, an optional exception and machine and application details,
' and sends it as form data to a report URL through BxWeb. The reporter identity, the report URL
' and the list of programmer devices are shared by every instance. Summary, description, reply
' address, exception and attachment paths belong to one report. PostReport must get an "ok" reply
' before it uploads each attachment and asks the server to send a notification, all keyed by the
' same client-generated GUID that it returns. DeleteReport takes that GUID later.
#Region "Imports"

Imports Bridalio.Shared.Utitilities

Imports System.Net
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Management

#End Region

Namespace [Shared].Web
#Region "Class BxReport"
Public Class BxReport
    Inherits System.ComponentModel.Component

    '[---------------------------------------------------------------------------------------------------------------------]
    '[                                                  SHARED                                                             ]
    '[---------------------------------------------------------------------------------------------------------------------]

    Private Shared myReporterGUID As String = "00000000000000000000000000000000"

    <DefaultValue("00000000000000000000000000000000")> _
    <Browsable(False)> _
    Public Shared Property ReporterGUID() As String
        Get
            Return myReporterGUID
        End Get
        Set(ByVal Value As String)
            ' Setting the current value does nothing. Otherwise only null or empty values and the
            ' length are checked, with 32 matching a GUID in "N" format, so any 32-character
            ' string is accepted.
            If Value = myReporterGUID Then Exit Property

            If String.IsNullOrEmpty(Value) = True Then
                Throw New ArgumentException("ReporterGUID can't be nothing", "value")
            End If

            If Value.Length <> 32 Then
                Throw New ArgumentException("ReporterGUID invalid format error", "value")
            End If

            myReporterGUID = Value
        End Set
    End Property

    ''' <summary>
    ''' There is one list for the whole process: entries added here are sent with every later report
    ''' until they are removed.
    ''' </summary>
    Private Shared myProgrammerList As New BxReportProgrammerCollection()

    <Browsable(False)> _
    Public Shared ReadOnly Property ProgrammerList() As BxReportProgrammerCollection
        Get
            Return myProgrammerList
        End Get
    End Property

    Private Shared myReportingUrl As String = "http://reports.example/bug/index.php"

    ''' <summary>
    ''' There is no validation here. An empty value makes BxWeb.PostData throw an ArgumentException,
    ''' which it does not catch, so the exception reaches the callers of PostReport and
    ''' DeleteReport.
    ''' </summary>
    <DefaultValue("http://reports.example/bug/index.php")> _
    Public Shared Property ReportUrl() As String
        Get
            Return myReportingUrl
        End Get
        Set(ByVal value As String)
            myReportingUrl = value
        End Set
    End Property

    '[---------------------------------------------------------------------------------------------------------------------]
    '[                                              INSTANCE                                                               ]
    '[---------------------------------------------------------------------------------------------------------------------]

#Region "Instance"
    Private myProxy As IWebProxy = Nothing
    Private myThrownException As Exception
    Private mySummary As String = ""
    Private myReplyAddress As String = ""
    Private myDescription As String = ""
    ''' <summary>
    ''' Holds file paths that are uploaded one by one after a successful post; the property is
    ''' read-only, but callers edit the collection's contents.
    ''' </summary>
    Private myAttachments As New StringCollection()

    Public Sub New()
    End Sub

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Proxy() As IWebProxy
        Get
            Return myProxy
        End Get
        Set(ByVal value As IWebProxy)
            myProxy = value
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ThrownException() As System.Exception
        Get
            Return myThrownException
        End Get
        Set(ByVal value As System.Exception)
            myThrownException = value
        End Set
    End Property

    <DefaultValue("")> _
    Public Property Summary() As String
        Get
            Return mySummary
        End Get
        Set(ByVal value As String)
            mySummary = value
        End Set
    End Property

    <DefaultValue("")> _
    Public Property ReplyAddress() As String
        Get
            Return myReplyAddress
        End Get
        Set(ByVal value As String)
            myReplyAddress = value
        End Set
    End Property

    <DefaultValue("")> _
    Public Property Description() As String
        Get
            Return myDescription
        End Get
        Set(ByVal value As String)
            myDescription = value
        End Set
    End Property

    Public ReadOnly Property Attachments() As StringCollection
        Get
            Return myAttachments
        End Get
    End Property
#End Region

    '[---------------------------------------------------------------------------------------------------------------------]
    '[                                             METHODS                                                                 ]
    '[---------------------------------------------------------------------------------------------------------------------]
#Region "Functions"

    Public Function PostReport() As String
        Dim nvc As New NameValueCollection()

        ' A fresh GUID in "N" format (32 hex digits without hyphens) names this report. After a
        ' successful post the same value is read back to key the attachments and the notification.
        nvc.Add("Bug_GUID", Guid.NewGuid().ToString("N"))
        nvc.Add("Reporter_GUID", ReporterGUID)

        Dim osInfo As BxOperatingSystemInfo = BxOSInfo.GetWindowsInfo()
        nvc.Add("Bug_IP", osInfo.LocalIP4Address)
        nvc.Add("Bug_DateTime", Now.ToShortDateString + " " + Now.ToShortTimeString)

        ' The exception text is added only when one is set. PreparePostData also drops every empty
        ' value, so a blank Summary, ReplyAddress or Description and the empty OS_Name are not
        ' sent at all.
        If myThrownException IsNot Nothing Then
            nvc.Add("Bug_Exception", myThrownException.ToString)
        End If

        nvc.Add("Bug_Summary", Summary)
        nvc.Add("Bug_ReplyAddress", ReplyAddress)
        nvc.Add("Bug_UserDescription", Description)
        nvc.Add("OS_Serial", osInfo.SerialNumber)
        nvc.Add("OS_Title", osInfo.OSProductName)
        nvc.Add("OS_Name", "")
        nvc.Add("OS_User", My.User.Name)
        nvc.Add("OS_Version", osInfo.Version)
        nvc.Add("OS_Installation_Date", "" & osInfo.InstallDate.ToShortDateString & " " & osInfo.InstallDate.ToShortTimeString)
        nvc.Add("CPU", osInfo.CPU)
        nvc.Add("CPU_Arch", osInfo.Architecture)
        nvc.Add("Memory_overall", osInfo.TotalInstalledMemory.ToString)
        nvc.Add("Memory_usable", osInfo.TotalUsableMemory.ToString)

        nvc.Add("Language", Globalization.CultureInfo.CurrentCulture.EnglishName)

        nvc.Add("Assembly_Name", System.Reflection.Assembly.GetExecutingAssembly.FullName)
        nvc.Add("Assembly_ProductName", My.Application.Info.ProductName)
        nvc.Add("Assembly_Version", My.Application.Info.Version.ToString(4))

        Dim pindex As Integer = 0
        ' Each programmer becomes three indexed fields: two entries give Programmer[0],
        ' Programmer_Firmware[0] and Programmer_Serial[0], then the same three with [1].
        For Each prg As BxReportProgrammer In ProgrammerList
            nvc.Add("Programmer[" & pindex & "]", prg.Name)
            nvc.Add("Programmer_Firmware[" & pindex & "]", prg.Firmware)
            nvc.Add("Programmer_Serial[" & pindex & "]", prg.Serial)
            pindex += 1
        Next

        Dim Response As BxWebResponse = BxWeb.PostData(ReportUrl, nvc)

        ' Success here is judged only by the absence of a WebException and a reply body of exactly
        ' "ok". Any other body, even "ok" with surrounding whitespace, returns Nothing and skips
        ' the attachments and the notification.
        If Response.WebError Is Nothing AndAlso Response.ResponseDocument = "ok" Then
            Dim bugGuid As String = nvc("Bug_GUID")

            For Each File As String In Attachments
                ' A failed attachment only shows a message box, and the loop continues. A missing
                ' file instead throws from the BxUploadFile constructor, which runs outside the
                ' Try in UploadFile, so the exception leaves PostReport.
                If AttachFile(bugGuid, File) = False Then
                    MsgBox("failed to upload the bug attachment: " & File)
                End If
            Next

            ' The GUID is returned even when attachments or the notification failed, because the
            ' first post already succeeded.
            If TriggerNotificationFor(bugGuid) = False Then
                MsgBox("failed to complete the bug report.")
            End If

            Return bugGuid
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Uploads one file as multipart form data with the report GUID as an extra field. It returns
    ''' True only when there is no WebException, the status is 200 and the body is "ok".
    ''' </summary>
    Private Function AttachFile(ByVal aBugGuid As String, ByVal aFilePath As String) As Boolean
        Dim nvc As New NameValueCollection()

        nvc.Add("Bug_GUID", aBugGuid)

        Dim WebResponse As BxWebResponse = BxWeb.UploadFile(ReportUrl, aFilePath, nvc)
        Return WebResponse.WebError Is Nothing AndAlso WebResponse.Status = HttpStatusCode.OK AndAlso WebResponse.ResponseDocument = "ok"
    End Function

    ''' <summary>
    ''' Posts the GUID with a delete flag and uses the same success test as the attachment upload.
    ''' </summary>
    Public Shared Function DeleteReport(ByVal aBugGuid As String) As Boolean
        Dim nvc As New NameValueCollection()

        nvc.Add("Bug_GUID", aBugGuid)
        nvc.Add("Delete", "TRUE")

        Dim Response As BxWebResponse = BxWeb.PostData(ReportUrl, nvc)
        Return Response.WebError Is Nothing AndAlso Response.Status = HttpStatusCode.OK AndAlso Response.ResponseDocument = "ok"
    End Function

    ''' <summary>
    ''' Posts the GUID with a notification flag. PostReport calls this only after the attachment
    ''' loop has finished.
    ''' </summary>
    Private Shared Function TriggerNotificationFor(ByVal aBugGuid As String) As Boolean
        Dim nvc As New NameValueCollection()
        nvc.Add("Bug_GUID", aBugGuid)
        nvc.Add("Send_Notification", "TRUE")

        Dim WebResponse As BxWebResponse = BxWeb.PostData(ReportUrl, nvc)
        Return WebResponse.WebError Is Nothing AndAlso WebResponse.Status = HttpStatusCode.OK AndAlso WebResponse.ResponseDocument = "ok"
    End Function
#End Region

    ''' <summary>
    ''' Holds an immutable name, firmware and serial for one programmer device, set only through the
    ''' constructor.
    ''' </summary>
    Public Class BxReportProgrammer
        Private myName As String

        Public ReadOnly Property Name() As String
            Get
                Return myName
            End Get
        End Property

        Private myFirmware As String

        Public ReadOnly Property Firmware() As String
            Get
                Return myFirmware
            End Get
        End Property

        Private mySerial As String

        Public ReadOnly Property Serial() As String
            Get
                Return mySerial
            End Get
        End Property

        Public Sub New(ByVal aName As String, ByVal aFirmware As String, ByVal aSerial As String)
            myName = aName
            myFirmware = aFirmware
            mySerial = aSerial
        End Sub
    End Class

    Public Class BxReportProgrammerCollection
        Inherits Collection(Of BxReportProgrammer)

        ''' <summary>
        ''' This overload builds the entry from its three strings; the inherited Add that takes a
        ''' BxReportProgrammer remains available.
        ''' </summary>
        Public Overloads Sub Add(ByVal aName As String, ByVal aFirmware As String, ByVal aSerial As String)
            MyBase.Add(New BxReportProgrammer(aName, aFirmware, aSerial))
        End Sub
    End Class

End Class
#End Region
End Namespace
