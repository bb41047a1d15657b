Imports System.Net
Imports System.ComponentModel
Namespace Windows.Forms
''' <summary>
''' Component that opens a BxOpenFtpFileDialog at FtpHost with UserName and Password and keeps the
''' chosen location.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxFtpBrowserDialog
    Inherits System.ComponentModel.Component

#Region " Designer Support "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Adding itself to the container means the container's disposal also disposes this
        ' component.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub


    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

#Region " Eigenschaften "

    Private mySelectedFtpUri As String
    Public ReadOnly Property SelectedFtpUri() As String
        Get
            Return mySelectedFtpUri
        End Get
    End Property

#End Region

#Region " Anzeigen "

    ''' <summary>
    ''' FtpHost must be set before calling, because its AbsoluteUri is read at once. The credential
    ''' is rebuilt from the current UserName and Password on every call.
    ''' </summary>
    Public Function ShowDialog() As DialogResult
        Using dlg As New BxOpenFtpFileDialog
            dlg.InitialFtpUri = Me.FtpHost.AbsoluteUri
            dlg.FtpCredential = New NetworkCredential(UserName, Password)
            ShowDialog = dlg.ShowDialog()
            ' Any result other than OK clears SelectedFtpUri, so a cancelled dialog never leaves
            ' an older selection readable.
            If ShowDialog = DialogResult.OK Then
                mySelectedFtpUri = dlg.FtpUri
            Else
                mySelectedFtpUri = Nothing
            End If

        End Using

    End Function

#End Region

    Private myFtpHostUri As System.Uri
    Public Property FtpHost() As System.Uri
        Get
            Return myFtpHostUri
        End Get
        Set(ByVal value As System.Uri)
            myFtpHostUri = value
        End Set
    End Property

    Private myUserName As String
    Public Property UserName() As String
        Get
            Return Me.myUserName
        End Get
        Set(ByVal value As String)
            Me.myUserName = value
        End Set
    End Property

    Private myPassword As String
    Public Property Password() As String
        Get
            Return Me.myPassword
        End Get
        Set(ByVal value As String)
            Me.myPassword = value
        End Set
    End Property

End Class
End Namespace
