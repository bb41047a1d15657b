' Wraps a hex editor control in a diagnostic panel. Assigning Editor points a property grid and a
' delta view at that editor and its binary document. The editor's caret and modification events,
' and a refresh button, point the delta view at the current document again and redraw it. Trace
' and TraceLine add formatted text to a rich text box only while tracing is switched on, and only
' if the text passes the optional include and exclude regular-expression filters. On load the
' panel fills a text box with computer information from the bug report writer.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.IO

Imports Bridalio.Shared

Namespace Windows.Forms

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxHexeditorLab

    ''' <summary>
    ''' Declared WithEvents, so the Handles myEditor handlers are moved from the old editor to
    ''' whichever editor is assigned.
    ''' </summary>
    Private WithEvents myEditor As BxHexeditor

    Public Property Editor As BxHexeditor
        Get
            Return myEditor
        End Get
        Set(value As BxHexeditor)
            ' Nothing is ignored, so the previous editor, grid selection and delta document stay
            ' in place.
            If Not value Is Nothing Then
                myEditor = value
                EditorPropertyGrid.SelectedObject = value
                DeltaView.Document = myEditor.BinaryDocument
            End If
        End Set
    End Property


    ''' <summary>
    ''' The text is formatted first and then set to empty to reject it. Example: with the include
    ''' filter on, pattern "^Read" and message "Write 4 bytes", there is no match, so the result is
    ''' empty and AppendTraceText drops it.
    ''' </summary>
    Private Function GetFilteredMessage(ByVal format As String, ByVal ParamArray args() As [Object]) As String
        ' Erst mal ganz ohne Filteung
        Dim msg As String = String.Format(format, args)

        ' Wenn das anzuzeigende Muster vporhanden ist
        Try
        If (IncludeComboBox.Checked AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(msg, IncludePattern.Text)) Then
            msg = String.Empty
        End If

        If (ExcludeCheckBox.Checked AndAlso System.Text.RegularExpressions.Regex.IsMatch(msg, ExcludePattern.Text)) Then
            msg = String.Empty
        End If

        Catch ex As ArgumentException
            ' A pattern that is not yet a valid expression leaves the message as it is so far.
        End Try

        Return msg
    End Function

    Public Sub Trace(ByVal format As String, ByVal ParamArray args() As [Object])
        AppendTraceText(False, format, args)
    End Sub

    Public Sub TraceLine(ByVal format As String, ByVal ParamArray args() As [Object])
        AppendTraceText(True, format, args)
    End Sub

    Private Sub AppendTraceText(ByVal addNewline As Boolean, ByVal format As String, ByVal ParamArray args() As Object)
        ' The button's Tag is the on/off flag. Nothing means off, so formatting and filtering are
        ' skipped entirely.
        If EnableTraceBtn.Tag Is Nothing Then
            Return
        End If
        Dim msg As String = GetFilteredMessage(format, args)

        If Not String.IsNullOrEmpty(msg) Then
            ' The line break is added after filtering, so the patterns never see it.
            If addNewline = True Then
                msg = msg + vbCrLf
            End If
            TraceRtb.AppendText(msg)
            If AutomaticScroll.Checked Then
                ' A zero-length selection at the end puts the caret after the last character, so
                ' ScrollToCaret shows the newest text.
                TraceRtb.[Select](TraceRtb.Text.Length, 0)
                TraceRtb.ScrollToCaret()
            End If
        End If

    End Sub

    Private Sub ClearTraceBtn_Click(sender As Object, e As EventArgs) Handles ClearTraceBtn.Click
        TraceRtb.Clear()
    End Sub

    Private Sub RefreshDeltaListBtn_Click(sender As Object, e As EventArgs) Handles RefreshDeltaListBtn.Click
        UpdateDeltaList()
    End Sub

    Private Sub myEditor_CaretMoved(sender As Object, e As EventArgs) Handles myEditor.CaretMoved
        UpdateDeltaList()
    End Sub

    Private Sub myEditor_IsModifiedChanged(sender As Object, e As EventArgs) Handles myEditor.IsModifiedChanged
        UpdateDeltaList()
    End Sub

    Private Sub UpdateDeltaList()
        ' The document is assigned again each time, so the view follows the editor's current
        ' document before the list is rebuilt and repainted.
        DeltaView.Document = Editor.BinaryDocument
        DeltaView.UpdateItemList()
        DeltaView.Invalidate()
    End Sub

    Private Sub EnableTraceBtn_Click(sender As Object, e As EventArgs) Handles EnableTraceBtn.Click
        ' Switches between Tag True with the green image (tracing on) and Nothing with the grey
        ' image (off).
        If EnableTraceBtn.Tag Is Nothing Then
            EnableTraceBtn.Image = My.Resources.bullet_ball_glass_green_16x16_32
            EnableTraceBtn.Tag = True
        Else
            EnableTraceBtn.Image = My.Resources.bullet_ball_glass_grey_16x16_32
            EnableTraceBtn.Tag = Nothing
        End If
    End Sub

    Private Sub BxHexeditorLab_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Calls the button handler so the information is already filled in when the panel appears.
        RefreshPcInfoBtn_Click(Me, e)
    End Sub

    Private Sub RefreshPcInfoBtn_Click(sender As System.Object, e As System.EventArgs) Handles RefreshPcInfoBtn.Click
        ' The writer collects the report in memory. It is disposed after its text is copied into
        ' the text box.
        Using str As New StringWriter
            [Shared].Utitilities.BxBugReportWriter.WriteComputerInformation(str)
            Me.PcInfoTextBox.Text = str.ToString
        End Using
    End Sub
End Class
End Namespace
