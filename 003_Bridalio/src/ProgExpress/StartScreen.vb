' Provides the start screen whose buttons switch the hosting MainForm into one of its modes, plus
' a button that plays a product video. Each mode button makes one ChangeMode call with the
' matching enum value and False, so the screen holds no state of its own. The video handler picks
' a culture from the localizer's language setting. It then checks for a local video file and asks
' the user for confirmation before showing the video when that file is absent.
Imports Bridalio
Imports System.Globalization
Imports System.Threading
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.Multimedia
Imports Bridalio.Windows.Forms
Imports Localizer = Bridalio.Localizer

Namespace Global.ProgExpress
Public Class StartScreen

    ''' <summary>
    ''' Each button handler goes through this cast, so the control only works while its ParentForm
    ''' is a MainForm.
    ''' </summary>
    Private ReadOnly Property ProgExpressMainForm() As MainForm
        Get
            Return DirectCast(ParentForm, MainForm)
        End Get
    End Property

    Private Sub btnProgramChip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProgramChip.ButtonClicked
        ProgExpressMainForm.ChangeMode(ProgExpressModeEnum.ProgramChip, False)
    End Sub

    Private Sub btnCopyChip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyChip.ButtonClicked
        ProgExpressMainForm.ChangeMode(ProgExpressModeEnum.CopyChip, False)
    End Sub

    Private Sub btnReadChip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadChip.ButtonClicked
        ProgExpressMainForm.ChangeMode(ProgExpressModeEnum.ReadChip, False)
    End Sub

    Private Sub btnProduction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProduction.ButtonClicked
        ProgExpressMainForm.ChangeMode(ProgExpressModeEnum.ProductionMode, False)
    End Sub

    Private Sub btnHexEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHexEditor.ButtonClicked
        ProgExpressMainForm.ChangeMode(ProgExpressModeEnum.HexEditor, False)
    End Sub

    Private Sub btnSoftwareOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoftwareOptions.ButtonClicked
        ProgExpressMainForm.ChangeMode(ProgExpressModeEnum.SoftwareOptions, False)
    End Sub

    Private Sub btnShowVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowVideo.ButtonClicked
        Try
            Dim video As New Video
            Dim curCulture As CultureInfo
            ' Automatic follows the current thread's UI culture, German maps to de-DE, and every
            ' other language falls back to en-US.
            Select Case Localizer.StringProvider.Language
                Case Localizer.LanguageEnum.Automatic
                    curCulture = Thread.CurrentThread.CurrentUICulture
                Case Localizer.LanguageEnum.German
                    curCulture = New CultureInfo("de-DE")
                Case Else
                    curCulture = New CultureInfo("en-US")
            End Select

            ' The local file check only decides whether the user is prompted; both branches make
            ' the same ShowVideo call with the same culture.
            If video.GetVideoPath(BxSoftwareProduct.ProgExpress, curCulture).VideoFileExists Then
                video.ShowVideo(BxSoftwareProduct.ProgExpress, curCulture)
            Else
                ' Cancel or closing the box leaves the handler without showing anything.
                If BxMsgBox.ShowDialog(TopLevelControl, _
                  Localizer.StringProvider.Strings.Multimedia.Video.AskVideoOnline, _
                  MessageBoxButtons.OKCancel, _
                  MessageBoxIcon.Question, _
                  My.Application.Info.ProductName) = System.Windows.Forms.DialogResult.OK Then

                    video.ShowVideo(BxSoftwareProduct.ProgExpress, curCulture)
                End If
            End If
        Catch ex As Exception
            ' Any exception from culture creation or the video calls is reported in an error box
            ' instead of leaving the click handler.
            BxMsgBox.ShowDialog(TopLevelControl, _
              ex.Message, _
              MessageBoxButtons.OK, _
              MessageBoxIcon.Error, _
              My.Application.Info.ProductName)
        End Try
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="StartScreen"/> class.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()


    End Sub

End Class
End Namespace
