Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxHexDataDocument
    Inherits System.Windows.Forms.UserControl

    'Das UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.BxHexeditor1 = New Bridalio.Windows.Forms.BxHexeditor
        Me.SuspendLayout()
        '
        'BxHexeditor1
        '
        Me.BxHexeditor1.AllowBitEditor = True
        Me.BxHexeditor1.ByteOrder = Bridalio.Shared.BxTypes.BxByteOrder.LittleEndian
        Me.BxHexeditor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.BxHexeditor1.DefaultContextMenu = True
        Me.BxHexeditor1.DisplayAddressesAsHexnumbers = True
        Me.BxHexeditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxHexeditor1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxHexeditor1.GutterIsVisible = True
        Me.BxHexeditor1.LeftEditorType = Bridalio.Windows.Forms.UIViewType.ByteEdit
        Me.BxHexeditor1.Location = New System.Drawing.Point(0, 0)
        Me.BxHexeditor1.MaximumBarValue = CType(255, ULong)
        Me.BxHexeditor1.MinimumBarValue = CType(0, ULong)
        Me.BxHexeditor1.Mode = Bridalio.Windows.Forms.HexeditorMode.Normal
        Me.BxHexeditor1.ModificationBackcolor = System.Drawing.Color.Transparent
        Me.BxHexeditor1.ModificationForecolor = System.Drawing.Color.Red
        Me.BxHexeditor1.Name = "BxHexeditor1"
        Me.BxHexeditor1.PaintContentAreas = False
        Me.BxHexeditor1.Readonly = False
        Me.BxHexeditor1.RightEditorType = Bridalio.Windows.Forms.UIViewType.TextByte
        Me.BxHexeditor1.SelectedText = ""
        Me.BxHexeditor1.ShowLeadingZeros = True
        Me.BxHexeditor1.ShowOffsetInsteadOfAddresses = False
        Me.BxHexeditor1.Size = New System.Drawing.Size(453, 304)
        Me.BxHexeditor1.TabIndex = 0
        Me.BxHexeditor1.Text = ""
        Me.BxHexeditor1.TopLine = CType(0, Long)
        Me.BxHexeditor1.WordsPerLine = 16
        '
        'BxHexDataDocument
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxHexeditor1)
        Me.Name = "BxHexDataDocument"
        Me.Size = New System.Drawing.Size(453, 304)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BxHexeditor1 As Bridalio.Windows.Forms.BxHexeditor

End Class
End Namespace
