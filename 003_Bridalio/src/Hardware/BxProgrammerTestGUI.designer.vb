Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxProgrammerTestGUI
    Inherits Bridalio.Windows.Forms.BxCustomForm


    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxProgrammerTestGUI))
        Me.UC_ChooseProgrammer = New ChooseProgrammer()
        Me.PB_Progress = New Bridalio.Windows.Forms.BxPercentProgressBar()
        Me.lblHeaderNotes = New Bridalio.Windows.Forms.BxLabel()
        Me.lblUpdateNotes = New Bridalio.Windows.Forms.BxLabel()
        Me.txtResults = New System.Windows.Forms.TextBox()
        Me.btnStartTest = New Bridalio.Windows.Forms.BxGdiButton()
        Me.btnAbort = New Bridalio.Windows.Forms.BxGdiButton()
        Me.BxPanel1 = New Bridalio.Windows.Forms.BxPanel()
        Me.BxPanel2 = New Bridalio.Windows.Forms.BxPanel()
        Me.BxPanel1.SuspendLayout()
        Me.BxPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'UC_ChooseProgrammer
        '
        resources.ApplyResources(Me.UC_ChooseProgrammer, "UC_ChooseProgrammer")
        Me.UC_ChooseProgrammer.BackColor = System.Drawing.Color.Transparent
        Me.UC_ChooseProgrammer.Name = "UC_ChooseProgrammer"
        Me.UC_ChooseProgrammer.RefreshButtonVisible = True
        Me.UC_ChooseProgrammer.SelectedBxProgrammer = Nothing
        '
        'PB_Progress
        '
        resources.ApplyResources(Me.PB_Progress, "PB_Progress")
        Me.PB_Progress.GrowOnly = True
        Me.PB_Progress.Name = "PB_Progress"
        Me.PB_Progress.Value = 0
        '
        'lblHeaderNotes
        '
        Me.lblHeaderNotes.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblHeaderNotes, "lblHeaderNotes")
        Me.lblHeaderNotes.Name = "lblHeaderNotes"
        Me.lblHeaderNotes.SkipEvents = False
        Me.lblHeaderNotes.Tag = ""
        Me.lblHeaderNotes.TextStringID = 320
        '
        'lblUpdateNotes
        '
        resources.ApplyResources(Me.lblUpdateNotes, "lblUpdateNotes")
        Me.lblUpdateNotes.BackColor = System.Drawing.Color.Transparent
        Me.lblUpdateNotes.Name = "lblUpdateNotes"
        Me.lblUpdateNotes.SkipEvents = False
        Me.lblUpdateNotes.TextStringID = 1487
        '
        'txtResults
        '
        resources.ApplyResources(Me.txtResults, "txtResults")
        Me.txtResults.Name = "txtResults"
        '
        'btnStartTest
        '
        resources.ApplyResources(Me.btnStartTest, "btnStartTest")
        Me.btnStartTest.BackColor = System.Drawing.Color.Transparent
        Me.btnStartTest.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnStartTest.FakeEnabled = False
        Me.btnStartTest.Image = Nothing
        Me.btnStartTest.Name = "btnStartTest"
        Me.btnStartTest.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.btnStartTest.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnStartTest.TextStringID = 831
        Me.btnStartTest.TextWithColon = False
        Me.btnStartTest.Title = Nothing
        Me.btnStartTest.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'btnAbort
        '
        resources.ApplyResources(Me.btnAbort, "btnAbort")
        Me.btnAbort.BackColor = System.Drawing.Color.Transparent
        Me.btnAbort.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnAbort.FakeEnabled = False
        Me.btnAbort.Image = Nothing
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.btnAbort.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnAbort.TextStringID = 81
        Me.btnAbort.TextWithColon = False
        Me.btnAbort.Title = Nothing
        Me.btnAbort.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'BxPanel1
        '
        Me.BxPanel1.Controls.Add(Me.btnAbort)
        Me.BxPanel1.Controls.Add(Me.btnStartTest)
        Me.BxPanel1.Controls.Add(Me.PB_Progress)
        resources.ApplyResources(Me.BxPanel1, "BxPanel1")
        Me.BxPanel1.Name = "BxPanel1"
        Me.BxPanel1.PaintBackgroundGradient = False
        Me.BxPanel1.PaintTopBorder = True
        '
        'BxPanel2
        '
        Me.BxPanel2.BackColor = System.Drawing.Color.White
        Me.BxPanel2.Controls.Add(Me.txtResults)
        Me.BxPanel2.Controls.Add(Me.lblHeaderNotes)
        Me.BxPanel2.Controls.Add(Me.lblUpdateNotes)
        Me.BxPanel2.Controls.Add(Me.UC_ChooseProgrammer)
        resources.ApplyResources(Me.BxPanel2, "BxPanel2")
        Me.BxPanel2.Name = "BxPanel2"
        Me.BxPanel2.PaintBackgroundGradient = False
        Me.BxPanel2.PaintTopBorder = False
        '
        'BxProgrammerTestGUI
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnAbort
        Me.Controls.Add(Me.BxPanel2)
        Me.Controls.Add(Me.BxPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BxProgrammerTestGUI"
        Me.BxPanel1.ResumeLayout(False)
        Me.BxPanel2.ResumeLayout(False)
        Me.BxPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UC_ChooseProgrammer As ChooseProgrammer
    Friend WithEvents PB_Progress As Bridalio.Windows.Forms.BxPercentProgressBar
    Friend WithEvents lblHeaderNotes As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents lblUpdateNotes As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents txtResults As System.Windows.Forms.TextBox
    Friend WithEvents btnStartTest As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents btnAbort As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents BxPanel1 As Bridalio.Windows.Forms.BxPanel
    Friend WithEvents BxPanel2 As Bridalio.Windows.Forms.BxPanel
End Class
End Namespace
