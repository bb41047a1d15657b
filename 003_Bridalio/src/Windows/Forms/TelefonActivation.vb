' A dialog for activating a license by phone. Assigning a license shows its product key hash and
' volume ID, and the activate button hands the typed key to that license and calls DoActivate.
' Success closes the dialog with OK. Each failure counts toward a limit of three, after which the
' dialog closes with Cancel. The license must be set before any button or link is used, since the
' handlers dereference it unchecked.
Option Strict On
Option Explicit On

Imports System.Security.Cryptography
Imports System.Text
Imports Bridalio.Localizer

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class TelefonActivation
    Implements Bridalio.Localizer.ILanguageObserver

#Region "Variables"

    ''' <summary>
    ''' Failed activation attempts for the lifetime of this form; it is never reset.
    ''' </summary>
    Private mTry As Integer
    Private myLicense As BxLicence

#End Region

#Region "Properties"

    Public Property License() As BxLicence
        Get
            Return myLicense
        End Get
        Set(ByVal Value As BxLicence)
            ' Labels are refreshed only when a different non-Nothing license is assigned;
            ' assigning Nothing keeps the previous labels.
            If myLicense IsNot Value Then
                myLicense = Value

                If myLicense IsNot Nothing Then
                    Dim sha1 As New SHA1CryptoServiceProvider
                    Label_SerialNumber.Text = myLicense.ProductKeyHash
                    Label_ActivationNumber.Text = myLicense.GetVolumeID()
                End If
            End If
        End Set
    End Property

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        LanguageChanged(Me)
    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Writes each byte as two uppercase hex digits and adds three spaces after every fourth byte,
    ''' so bytes 0A 1B 2C 3D 4E give "0A1B2C3D   4E".
    ''' </summary>
    Private Shared Function FormatHash(ByVal data() As Byte) As String
        Dim result As New StringBuilder()

        For i As Integer = 1 To data.Length
            result.Append(data(i - 1).ToString("X2"))
            If (i Mod 4) = 0 Then
                result.Append("   ")
            End If
        Next

        Return result.ToString()
    End Function

#End Region

#Region "Events"

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnActivate.Click
        Dim Key As String = TextBox1.Text

        ' An empty key skips activation but still falls through and counts as a failed try.
        If Key.Length <> 0 Then
            myLicense.ActivationKey = Key

            If myLicense.DoActivate(False) = True Then
                MsgBox(StringProvider.Strings.Dialogs.Activation.ActivationSuccess, MsgBoxStyle.Information, My.Application.Info.ProductName)

                myLicense.ActivationKey = Key

                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()

                Return
            End If
        End If

        mTry += 1

        ' On the third failure the result is set to Cancel before the message, so the caller sees
        ' Cancel once the form closes.
        If (mTry >= 3) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            MsgBox(StringProvider.Strings.Dialogs.Activation.ActivationByTelefonFailedThreeTimes, MsgBoxStyle.Critical, My.Application.Info.ProductName)
            Me.Close()
        Else
            MsgBox(StringProvider.Strings.Dialogs.Activation.ActivationByTelefonFailed, MsgBoxStyle.Critical, My.Application.Info.ProductName)
        End If

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Abort lets the caller tell a user cancel apart from Cancel after three failures.
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort

        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim Sha = New SHA1CryptoServiceProvider()
        ' %0A encodes the line breaks that separate the version, hashed serial and installation ID
        ' in the mail body.
        System.Diagnostics.Process.Start("mailto:service@vendor.example?Subject=Prog-Studio 2006 Activation&body= PS Version: " & My.Application.Info.Version.ToString(4) & "%0ASerial Number:%0A" & TelefonActivation.FormatHash(Sha.ComputeHash(Encoding.ASCII.GetBytes(myLicense.ProductKey))) & "%0AInstallation ID:%0A" & myLicense.GetVolumeID())
    End Sub

#End Region

#Region "Language Support"

    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged

    End Sub

#End Region


End Class
End Namespace
