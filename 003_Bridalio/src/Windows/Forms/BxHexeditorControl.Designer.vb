Imports Bridalio.Shared.BX_CORE_DLL
Imports Bridalio.Shared.BxTypes
Imports SOLNOZO.SandBar
Imports System.ComponentModel
Imports Bridalio.Shared

Namespace Windows.Forms
    Partial Class BxHexeditorControl
        Inherits System.Windows.Forms.UserControl

        'UserControl overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing Then
                    If Not (components Is Nothing) Then
                        components.Dispose()
                    End If
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxHexeditorControl))
            Me.BxBinaryDocument1 = New Bridalio.Shared.BXIO.BxBinaryDocument
            Me.EditorToolBar = New SOLNOZO.SandBar.ToolBar
            Me.DecreaseWidthButton = New SOLNOZO.SandBar.ButtonItem
            Me.IncreaseWidthButton = New SOLNOZO.SandBar.ButtonItem
            Me.Block8BitButton = New SOLNOZO.SandBar.ButtonItem
            Me.Block16BitButton = New SOLNOZO.SandBar.ButtonItem
            Me.Block32BitButton = New SOLNOZO.SandBar.ButtonItem
            Me.Block64BitButton = New SOLNOZO.SandBar.ButtonItem
            Me.ByteOrderButton = New SOLNOZO.SandBar.ButtonItem
            Me.DecreaseLineIndentButton = New SOLNOZO.SandBar.ButtonItem
            Me.IncreaseLineIndentButton = New SOLNOZO.SandBar.ButtonItem
            Me.LeftViewMenu = New SOLNOZO.SandBar.DropDownMenuItem
            Me.LeftViewHexButton = New SOLNOZO.SandBar.MenuButtonItem
            Me.LeftViewDecButton = New SOLNOZO.SandBar.MenuButtonItem
            Me.LeftViewTextButton = New SOLNOZO.SandBar.MenuButtonItem
            Me.LeftViewBarsButton = New SOLNOZO.SandBar.MenuButtonItem
            Me.LeftViewProcentButton = New SOLNOZO.SandBar.MenuButtonItem
            Me.LeftViewDeltaButton = New SOLNOZO.SandBar.MenuButtonItem
            Me.RightViewMenu = New SOLNOZO.SandBar.DropDownMenuItem
            Me.RightViewHexButton = New SOLNOZO.SandBar.MenuButtonItem
            Me.RightViewDecButton = New SOLNOZO.SandBar.MenuButtonItem
            Me.RightViewTextButton = New SOLNOZO.SandBar.MenuButtonItem
            Me.RightViewBarsButton = New SOLNOZO.SandBar.MenuButtonItem
            Me.RightViewProcentButton = New SOLNOZO.SandBar.MenuButtonItem
            Me.RightViewDeltaButton = New SOLNOZO.SandBar.MenuButtonItem
            Me.ShowLeadingZeros = New SOLNOZO.SandBar.ButtonItem
            Me.GotoFirstNotFFByteButton = New SOLNOZO.SandBar.ButtonItem
            Me.GotoPreviousNotFFButton = New SOLNOZO.SandBar.ButtonItem
            Me.GotoNextNotFFByteButton = New SOLNOZO.SandBar.ButtonItem
            Me.GotoLastNotFFByteButton = New SOLNOZO.SandBar.ButtonItem
            Me.Dasm51Button = New SOLNOZO.SandBar.ButtonItem
            Me.ContentAreasButton = New SOLNOZO.SandBar.ButtonItem
            Me.HexEditor = New BxHexeditor
            Me.SuspendLayout()
            '
            'BxBinaryDocument1
            '
            Me.BxBinaryDocument1.FillValue = 255
            Me.BxBinaryDocument1.Position = 0
            '
            'EditorToolBar
            '
            Me.EditorToolBar.Guid = New System.Guid("74bb183d-a509-4f58-ae2c-38425e20ec05")
            Me.EditorToolBar.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.DecreaseWidthButton, Me.IncreaseWidthButton, Me.Block8BitButton, Me.Block16BitButton, Me.Block32BitButton, Me.Block64BitButton, Me.ByteOrderButton, Me.DecreaseLineIndentButton, Me.IncreaseLineIndentButton, Me.LeftViewMenu, Me.RightViewMenu, Me.ShowLeadingZeros, Me.GotoFirstNotFFByteButton, Me.GotoPreviousNotFFButton, Me.GotoNextNotFFByteButton, Me.GotoLastNotFFByteButton, Me.Dasm51Button, Me.ContentAreasButton})
            Me.EditorToolBar.Location = New System.Drawing.Point(0, 0)
            Me.EditorToolBar.Name = "EditorToolBar"
            Me.EditorToolBar.Size = New System.Drawing.Size(663, 24)
            Me.EditorToolBar.TabIndex = 1
            Me.EditorToolBar.Text = "ToolBar1"
            '
            'DecreaseWidthButton
            '
            Me.DecreaseWidthButton.Image = My.Resources.Resources.Indent_Dec16
            '
            'IncreaseWidthButton
            '
            Me.IncreaseWidthButton.Image = My.Resources.Resources.Indent_Inc16
            '
            'Block8BitButton
            '
            Me.Block8BitButton.BeginGroup = True
            Me.Block8BitButton.Checked = True
            Me.Block8BitButton.Image = My.Resources.Resources.Block_Byte16
            '
            'Block16BitButton
            '
            Me.Block16BitButton.Image = My.Resources.Resources.Block_Word16
            '
            'Block32BitButton
            '
            Me.Block32BitButton.Image = My.Resources.Resources.Block_DWord16
            '
            'Block64BitButton
            '
            Me.Block64BitButton.Image = My.Resources.Resources.Block_QWord16
            '
            'ByteOrderButton
            '
            Me.ByteOrderButton.BeginGroup = True
            Me.ByteOrderButton.Image = My.Resources.Resources.byteorder_greyed
            '
            'DecreaseLineIndentButton
            '
            Me.DecreaseLineIndentButton.BeginGroup = True
            Me.DecreaseLineIndentButton.Image = My.Resources.Resources.offset_dedent
            '
            'IncreaseLineIndentButton
            '
            Me.IncreaseLineIndentButton.Image = My.Resources.Resources.offset_indent
            '
            'LeftViewMenu
            '
            Me.LeftViewMenu.Image = My.Resources.Resources.Text_Left_Side
            Me.LeftViewMenu.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.LeftViewHexButton, Me.LeftViewDecButton, Me.LeftViewTextButton, Me.LeftViewBarsButton, Me.LeftViewProcentButton, Me.LeftViewDeltaButton})
            '
            'LeftViewHexButton
            '
            Me.LeftViewHexButton.Image = My.Resources.Resources.view_hex
            Me.LeftViewHexButton.Text = "Hex"
            '
            'LeftViewDecButton
            '
            Me.LeftViewDecButton.Image = My.Resources.Resources.view_dec
            Me.LeftViewDecButton.Text = "Dez"
            '
            'LeftViewTextButton
            '
            Me.LeftViewTextButton.Image = My.Resources.Resources.text
            Me.LeftViewTextButton.Text = "Text"
            '
            'LeftViewBarsButton
            '
            Me.LeftViewBarsButton.Image = My.Resources.Resources.View_Bars
            Me.LeftViewBarsButton.Text = "Bars"
            '
            'LeftViewProcentButton
            '
            Me.LeftViewProcentButton.Image = My.Resources.Resources.view_procent
            Me.LeftViewProcentButton.Text = "Prozent"
            '
            'LeftViewDeltaButton
            '
            Me.LeftViewDeltaButton.Image = My.Resources.Resources.view_delta
            Me.LeftViewDeltaButton.Text = "Delta"
            '
            'RightViewMenu
            '
            Me.RightViewMenu.Image = My.Resources.Resources.Text_Right_Side
            Me.RightViewMenu.Items.AddRange(New SOLNOZO.SandBar.ToolbarItemBase() {Me.RightViewHexButton, Me.RightViewDecButton, Me.RightViewTextButton, Me.RightViewBarsButton, Me.RightViewProcentButton, Me.RightViewDeltaButton})
            '
            'RightViewHexButton
            '
            Me.RightViewHexButton.Image = My.Resources.Resources.view_hex
            Me.RightViewHexButton.Text = "Hex"
            '
            'RightViewDecButton
            '
            Me.RightViewDecButton.Image = My.Resources.Resources.view_dec
            Me.RightViewDecButton.Text = "Dec"
            '
            'RightViewTextButton
            '
            Me.RightViewTextButton.Image = My.Resources.Resources.text
            Me.RightViewTextButton.Text = "Text"
            '
            'RightViewBarsButton
            '
            Me.RightViewBarsButton.Image = My.Resources.Resources.View_Bars
            Me.RightViewBarsButton.Text = "Bars"
            '
            'RightViewProcentButton
            '
            Me.RightViewProcentButton.Image = My.Resources.Resources.view_procent
            Me.RightViewProcentButton.Text = "Procent"
            '
            'RightViewDeltaButton
            '
            Me.RightViewDeltaButton.Image = My.Resources.Resources.view_delta
            Me.RightViewDeltaButton.Text = "Delta"
            '
            'ShowLeadingZeros
            '
            Me.ShowLeadingZeros.Image = My.Resources.Resources.Text_Show_Leading_Zeros
            '
            'GotoFirstNotFFByteButton
            '
            Me.GotoFirstNotFFByteButton.BeginGroup = True
            Me.GotoFirstNotFFByteButton.Image = My.Resources.Resources.first_not_ff_16x16
            '
            'GotoPreviousNotFFButton
            '
            Me.GotoPreviousNotFFButton.Image = My.Resources.Resources.previous_not_ff_16x16
            '
            'GotoNextNotFFByteButton
            '
            Me.GotoNextNotFFByteButton.Image = CType(resources.GetObject("GotoNextNotFFByteButton.Image"), System.Drawing.Image)
            '
            'GotoLastNotFFByteButton
            '
            Me.GotoLastNotFFByteButton.Image = My.Resources.Resources.last_not_ff_16x16
            '
            'Dasm51Button
            '
            Me.Dasm51Button.BeginGroup = True
            Me.Dasm51Button.Enabled = False
            Me.Dasm51Button.Image = My.Resources.Resources.asm_16x16
            Me.Dasm51Button.Visible = False
            '
            'ContentAreasButton
            '
            Me.ContentAreasButton.Text = "Content"
            Me.ContentAreasButton.Visible = False
            '
            'HexEditor
            '
            Me.HexEditor.ByteOrder = Bridalio.Shared.BxTypes.BxByteOrder.BigEndian
            Me.HexEditor.Cursor = System.Windows.Forms.Cursors.Default
            Me.HexEditor.DisplayAddressesAsHexnumbers = True
            Me.HexEditor.Dock = System.Windows.Forms.DockStyle.Fill
            Me.HexEditor.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.HexEditor.LeftEditorType = Bridalio.Windows.Forms.UIViewType.ByteEdit
            Me.HexEditor.Location = New System.Drawing.Point(0, 24)
            Me.HexEditor.MaximumBarValue = 255
            Me.HexEditor.MinimumBarValue = 0
            Me.HexEditor.Mode = Bridalio.Windows.Forms.HexeditorMode.Normal
            Me.HexEditor.ModificationBackcolor = System.Drawing.Color.Transparent
            Me.HexEditor.ModificationForecolor = System.Drawing.Color.DarkRed
            Me.HexEditor.Name = "HexEditor"
            Me.HexEditor.PaintContentAreas = False
            Me.HexEditor.Readonly = False
            Me.HexEditor.RightEditorType = Bridalio.Windows.Forms.UIViewType.TextByte
            Me.HexEditor.SelectedText = ""
            Me.HexEditor.ShowLeadingZeros = True
            Me.HexEditor.ShowOffsetInsteadOfAddresses = False
            Me.HexEditor.Size = New System.Drawing.Size(663, 341)
            Me.HexEditor.TabIndex = 0
            Me.HexEditor.Text = ""
            Me.HexEditor.TopLine = 0
            Me.HexEditor.WordsPerLine = 16
            '
            'BxHexeditorControl
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.HexEditor)
            Me.Controls.Add(Me.EditorToolBar)
            Me.Name = "BxHexeditorControl"
            Me.Size = New System.Drawing.Size(663, 365)
            Me.ResumeLayout(False)

        End Sub

        Friend WithEvents HexEditor As BxHexeditor
        Friend WithEvents EditorToolBar As SOLNOZO.SandBar.ToolBar
        Friend WithEvents DecreaseWidthButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents Block32BitButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents Block8BitButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents Block64BitButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents Block16BitButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents IncreaseWidthButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents ByteOrderButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents DecreaseLineIndentButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents IncreaseLineIndentButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents LeftViewMenu As SOLNOZO.SandBar.DropDownMenuItem
        Friend WithEvents LeftViewHexButton As SOLNOZO.SandBar.MenuButtonItem
        Friend WithEvents LeftViewDecButton As SOLNOZO.SandBar.MenuButtonItem
        Friend WithEvents LeftViewTextButton As SOLNOZO.SandBar.MenuButtonItem
        Friend WithEvents LeftViewProcentButton As SOLNOZO.SandBar.MenuButtonItem
        Friend WithEvents LeftViewDeltaButton As SOLNOZO.SandBar.MenuButtonItem
        Friend WithEvents RightViewMenu As SOLNOZO.SandBar.DropDownMenuItem
        Friend WithEvents RightViewHexButton As SOLNOZO.SandBar.MenuButtonItem
        Friend WithEvents RightViewDecButton As SOLNOZO.SandBar.MenuButtonItem
        Friend WithEvents RightViewTextButton As SOLNOZO.SandBar.MenuButtonItem
        Friend WithEvents RightViewProcentButton As SOLNOZO.SandBar.MenuButtonItem
        Friend WithEvents RightViewDeltaButton As SOLNOZO.SandBar.MenuButtonItem
        Friend WithEvents LeftViewBarsButton As SOLNOZO.SandBar.MenuButtonItem
        Friend WithEvents RightViewBarsButton As SOLNOZO.SandBar.MenuButtonItem
        Friend WithEvents ShowLeadingZeros As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents GotoFirstNotFFByteButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents GotoNextNotFFByteButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents GotoLastNotFFByteButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents GotoPreviousNotFFButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents Dasm51Button As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents ContentAreasButton As SOLNOZO.SandBar.ButtonItem
        Friend WithEvents BxBinaryDocument1 As Bridalio.Shared.BXIO.BxBinaryDocument

    End Class
End Namespace
