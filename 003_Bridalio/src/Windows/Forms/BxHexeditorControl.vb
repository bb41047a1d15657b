' Wraps a BxHexeditor in a control with a toolbar and exposes it through the IEditor interface,
' mostly by forwarding each member to HexEditor. The constructor subscribes to the editor's caret
' and document events and re-raises them as this control's own events, with Me as sender, so hosts
' listen here rather than on the inner editor. Toolbar handlers push settings into HexEditor: word
' size, byte order, line width, line indent, left and right view types, leading zeros and content
' areas. HexEditor_BytesPerBlockChanged and HexEditor_ShowLeadingZerosChanged are written to pull
' editor state back into button checks and images. The disassembler button does no work itself; it
' only raises DisassemblerButtonClicked for the host.
Imports Bridalio.Shared.BX_CORE_DLL
Imports Bridalio.Shared.BxTypes
Imports SOLNOZO.SandBar
Imports System.ComponentModel
Imports Bridalio.Shared

Namespace Windows.Forms
    ''' <summary>
    ''' ComVisible(True) makes this public class visible to COM clients as well as to .NET callers.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxHexeditorControl
        Implements Bridalio.Shared.IEditor

        Public Event FileNameChanged As EventHandler
        Public Event CaretMoved As EventHandler
        ''' <summary>
        ''' The IEditor.TextChanged contract is met by a private event under another name, so hosts
        ''' reach it only through an IEditor reference.
        ''' </summary>
        Private Event TextChanged1 As EventHandler Implements IEditor.TextChanged
        Public Event IsModifiedChanged As EventHandler Implements IEditor.IsModifiedChanged


#Region " Events-Handler "
        ''' <summary>
        ''' The caret's event is re-raised with this control as sender. The disassembler button is
        ''' enabled only while a selection exists: a caret move that leaves SelectionLength at 0
        ''' disables it.
        ''' </summary>
        Public Sub MyCaretMoved(ByVal sender As Object, ByVal e As System.EventArgs)
            RaiseEvent CaretMoved(Me, e)
            Dasm51Button.Enabled = Me.HexEditor.SelectionManager.SelectionLength <> 0

        End Sub
        ''' <summary>
        ''' One document change raises both events, so FileNameChanged listeners fire on every
        ''' document change, not only when the name changes.
        ''' </summary>
        Public Sub myDocumentChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            RaiseEvent FileNameChanged(Me, e)
            RaiseEvent TextChanged1(Me, e)
        End Sub
        Public Sub MyIsModifiedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            RaiseEvent IsModifiedChanged(Me, e)
        End Sub

#End Region

#Region " Implementing IEditor "


        ''' <summary>
        ''' Column, Line and Offset are read-only pass-throughs to the editor and are not part of
        ''' IEditor.
        ''' </summary>
        Public ReadOnly Property Column() As Long
            Get
                Return Me.HexEditor.Column
            End Get
        End Property

        Public ReadOnly Property FileName() As String Implements Bridalio.Shared.IEditor.FileName
            Get
                Return Me.HexEditor.FileName
            End Get
        End Property

        Public ReadOnly Property IsModified() As Boolean Implements Bridalio.Shared.IEditor.IsModified
            Get
                Return Me.HexEditor.IsModified
            End Get
        End Property

        Public ReadOnly Property Line() As Long
            Get
                Return Me.HexEditor.Line
            End Get
        End Property

        ''' <summary>
        ''' Loading always asks for HexFileFormat.Auto and passes 0 and False for the remaining
        ''' arguments. Reload also goes through here.
        ''' </summary>
        Public Sub Load(ByVal filename As String) Implements Bridalio.Shared.IEditor.Load
            Me.HexEditor.Document.LoadFile(filename, Bridalio.Shared.HexFileFormat.Auto, 0, False)
        End Sub

        Public ReadOnly Property Offset() As Long
            Get
                Return Me.HexEditor.Offset
            End Get
        End Property

        ''' <summary>
        ''' Brackets are needed because Readonly is a Visual Basic keyword. Setting it only forwards
        ''' to the editor and does not touch any toolbar button.
        ''' </summary>
        Public Property [Readonly]() As Boolean Implements Bridalio.Shared.IEditor.Readonly
            Get
                Return Me.HexEditor.Readonly
            End Get
            Set(ByVal Value As Boolean)
                Me.HexEditor.Readonly = Value
            End Set
        End Property

        ''' <summary>
        ''' The one-argument overload saves with HexFileFormat.Auto. The second overload passes the
        ''' caller's format unchanged.
        ''' </summary>
        Public Sub Save(ByVal filename As String) Implements Bridalio.Shared.IEditor.Save
            Me.HexEditor.Save(filename, Bridalio.Shared.HexFileFormat.Auto)
        End Sub
        Public Sub Save(ByVal filename As String, ByVal format As Bridalio.Shared.HexFileFormat) Implements Bridalio.Shared.IEditor.Save
            Me.HexEditor.Save(filename, format)
        End Sub

        Public ReadOnly Property SearchInterface() As Bridalio.Shared.ISupportTextSearch Implements Bridalio.Shared.IEditor.SearchInterface
            Get
                Return Me.HexEditor.SearchInterface
            End Get
        End Property

        Public Property SelectedText() As String Implements Bridalio.Shared.IEditor.SelectedText
            Get
                Return Me.HexEditor.SelectedText
            End Get
            Set(ByVal Value As String)
                Me.HexEditor.SelectedText = Value
            End Set
        End Property

        Public Sub SelectText(ByVal offset As Long, ByVal length As Long) Implements Bridalio.Shared.IEditor.SelectText
            Me.HexEditor.SelectText(offset, length)
        End Sub

        Public Property Text() As String Implements Bridalio.Shared.IEditor.Text
            Get
                Return HexEditor.Text
            End Get
            Set(ByVal Value As String)
                HexEditor.Text = Value
            End Set
        End Property


#End Region

#Region " Fields "

        ''' <summary>
        ''' Gives hosts the inner editor for members this wrapper does not forward.
        ''' </summary>
        Public ReadOnly Property Editor() As BxHexeditor
            Get
                Return Me.HexEditor
            End Get
        End Property

        Public Event DisassemblerButtonClicked As EventHandler

        ''' <summary>
        ''' Showing or hiding the disassembler button maps directly onto Dasm51Button.Visible. The
        ''' enabled state is handled separately in MyCaretMoved.
        ''' </summary>
        <Category("Appearence"), _
         DefaultValue(False)> _
        Public Property DissassemblerButton() As Boolean
            Get
                Return Me.Dasm51Button.Visible
            End Get
            Set(ByVal Value As Boolean)
                Me.Dasm51Button.Visible = Value
            End Set
        End Property

        ''' <summary>
        ''' Lets the host restyle the toolbar by replacing its renderer.
        ''' </summary>
        Public Property Renderer() As SOLNOZO.SandBar.IToolBarRenderer
            Get
                Return Me.EditorToolBar.Renderer
            End Get
            Set(ByVal Value As SOLNOZO.SandBar.IToolBarRenderer)
                Me.EditorToolBar.Renderer = Value
            End Set
        End Property
#End Region

#Region "Ctor"

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()
            ' HexEditor is created inside InitializeComponent, so these handlers can only be
            ' attached after that call. Moving them above it would dereference Nothing.
            AddHandler Me.HexEditor.Caret.CaretMoved, AddressOf Me.MyCaretMoved
            AddHandler Me.HexEditor.Document.DocumentChanged, AddressOf Me.myDocumentChanged
            AddHandler Me.HexEditor.Document.IsModifiedChanged, AddressOf Me.MyIsModifiedChanged

            ' The tooltip text comes from the localizer and is set here because the button exists
            ' only after InitializeComponent.
            Me.Dasm51Button.ToolTipText = Localizer.StringProvider.Strings.Disassembler.Disassemble

        End Sub

#End Region

#Region " Hexeditor-EventHandling "
        ''' <summary>
        ''' At most one of the four size buttons ends up checked, and only for word sizes 1, 2, 4 or
        ''' 8; any other size leaves all four unchecked. The byte order and width buttons depend on
        ''' BytesPerWord, so both are refreshed afterwards.
        ''' </summary>
        Private Sub HexEditor_BytesPerBlockChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            Block8BitButton.Checked = HexEditor.BytesPerWord = 1
            Block16BitButton.Checked = HexEditor.BytesPerWord = 2
            Block32BitButton.Checked = HexEditor.BytesPerWord = 4
            Block64BitButton.Checked = HexEditor.BytesPerWord = 8

            UpdateByteorderButton(Me, e)
            UpdateIncreaseDereaseEnabledState(Me, e)
        End Sub

        ''' <summary>
        ''' One handler serves all four size buttons. The size starts at 1, which covers
        ''' Block8BitButton, and is overwritten for the other three. For example, Block32BitButton
        ''' gives 4, which is then passed to SetBytesPerWordButSmart.
        ''' </summary>
        Private Sub Block8BitButton_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Block16BitButton.Activate, Block32BitButton.Activate, Block64BitButton.Activate, Block8BitButton.Activate
            Dim bytes As Integer = 1
            If sender Is Block16BitButton Then
                bytes = 2
            ElseIf sender Is Block32BitButton Then
                bytes = 4
            ElseIf sender Is Block64BitButton Then
                bytes = 8
            End If

            HexEditor.SetBytesPerWordButSmart(bytes)
        End Sub


        ''' <summary>
        ''' Any sender other than IncreaseWidthButton narrows the line.
        ''' </summary>
        Private Sub DecreaseWidthButton_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecreaseWidthButton.Activate, IncreaseWidthButton.Activate
            If sender Is IncreaseWidthButton Then
                Me.HexEditor.IncreaseWidth()
            Else
                Me.HexEditor.DecreaseWidth()
            End If

        End Sub

        ''' <summary>
        ''' Decrease stays enabled only while a line holds more than one word. For example,
        ''' BytesPerWord 4 and BytesPerLine 4 disable it, while BytesPerLine 8 enables it. Increase
        ''' is disabled once a line reaches 512 bytes.
        ''' </summary>
        Private Sub UpdateIncreaseDereaseEnabledState(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.DecreaseWidthButton.Enabled = Me.HexEditor.BytesPerWord < Me.HexEditor.BytesPerLine
            Me.IncreaseWidthButton.Enabled = Me.HexEditor.BytesPerLine < 512
        End Sub

        ''' <summary>
        ''' Byte order matters only for multi-byte words, so with one byte per word the button is
        ''' disabled and greyed. Otherwise its image shows whether the order is little-endian (lohi)
        ''' or big-endian (hilo).
        ''' </summary>
        Private Sub UpdateByteorderButton(ByVal sender As Object, ByVal e As System.EventArgs)
            With Me.HexEditor
                If .BytesPerWord > 1 Then
                    Me.ByteOrderButton.Enabled = True
                    If .ByteOrder = BxByteOrder.LittleEndian Then
                        Me.ByteOrderButton.Image = My.Resources.byteorder_lohi
                    Else
                        Me.ByteOrderButton.Image = My.Resources.byteorder_hilo
                    End If
                Else
                    Me.ByteOrderButton.Enabled = False
                    Me.ByteOrderButton.Image = My.Resources.byteorder_greyed
                End If
            End With
        End Sub

        ''' <summary>
        ''' Toggles the order: little-endian becomes big-endian, and any other value becomes
        ''' little-endian.
        ''' </summary>
        Private Sub ByteOrderButton_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ByteOrderButton.Activate
            With Me.HexEditor
                If .ByteOrder = BxByteOrder.LittleEndian Then
                    .ByteOrder = BxByteOrder.BigEndian
                Else
                    .ByteOrder = BxByteOrder.LittleEndian
                End If
            End With
        End Sub

        ''' <summary>
        ''' Reads the current indent, moves it by one and hands it to SetLineIndentByValue. This
        ''' handler does no range check of its own, so at indent 0 the decrease button passes -1.
        ''' </summary>
        Private Sub LineIndentButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles DecreaseLineIndentButton.Activate, IncreaseLineIndentButton.Activate
            Dim newIndent As Integer = Me.HexEditor.LineIndent
            If sender Is DecreaseLineIndentButton Then
                newIndent -= 1
            Else
                newIndent += 1
            End If

            Me.HexEditor.SetLineIndentByValue(newIndent)
        End Sub

        ''' <summary>
        ''' Each of the six left-view buttons selects one UIViewType. An unrecognised sender leaves
        ''' the left view unchanged.
        ''' </summary>
        Private Sub LeftViewButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftViewHexButton.Activate, LeftViewDecButton.Activate, LeftViewTextButton.Activate, LeftViewBarsButton.Activate, LeftViewDeltaButton.Activate, LeftViewProcentButton.Activate
            If sender Is LeftViewHexButton Then
                Me.HexEditor.LeftEditorType = UIViewType.ByteEdit
            ElseIf sender Is LeftViewDecButton Then
                Me.HexEditor.LeftEditorType = UIViewType.DecimalEdit
            ElseIf sender Is LeftViewTextButton Then
                Me.HexEditor.LeftEditorType = UIViewType.TextByte
            ElseIf sender Is LeftViewBarsButton Then
                Me.HexEditor.LeftEditorType = UIViewType.Bars
            ElseIf sender Is LeftViewProcentButton Then
                Me.HexEditor.LeftEditorType = UIViewType.Procent
            ElseIf sender Is LeftViewDeltaButton Then
                Me.HexEditor.LeftEditorType = UIViewType.Delta
            End If
        End Sub
        ''' <summary>
        ''' Mirrors LeftViewButtonClicked for the right-hand view.
        ''' </summary>
        Private Sub RightViewButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles RightViewHexButton.Activate, RightViewDecButton.Activate, RightViewTextButton.Activate, RightViewBarsButton.Activate, RightViewDeltaButton.Activate, RightViewProcentButton.Activate
            If sender Is RightViewHexButton Then
                Me.HexEditor.RightEditorType = UIViewType.ByteEdit
            ElseIf sender Is RightViewDecButton Then
                Me.HexEditor.RightEditorType = UIViewType.DecimalEdit
            ElseIf sender Is RightViewTextButton Then
                Me.HexEditor.RightEditorType = UIViewType.TextByte
            ElseIf sender Is RightViewBarsButton Then
                Me.HexEditor.RightEditorType = UIViewType.Bars
            ElseIf sender Is RightViewProcentButton Then
                Me.HexEditor.RightEditorType = UIViewType.Procent
            ElseIf sender Is RightViewDeltaButton Then
                Me.HexEditor.RightEditorType = UIViewType.Delta
            End If

        End Sub

        ''' <summary>
        ''' Just before the menu opens, the checks are synced to the current left view type, so
        ''' exactly one item is checked whenever the type is one of the six listed.
        ''' </summary>
        Private Sub LeftViewMenu_BeforePopup(ByVal sender As Object, ByVal e As SOLNOZO.SandBar.MenuPopupEventArgs) Handles LeftViewMenu.BeforePopup
            Dim vt As UIViewType = Me.HexEditor.LeftEditorType
            Me.LeftViewHexButton.Checked = vt = UIViewType.ByteEdit
            Me.LeftViewDecButton.Checked = vt = UIViewType.DecimalEdit
            Me.LeftViewTextButton.Checked = vt = UIViewType.TextByte
            Me.LeftViewBarsButton.Checked = vt = UIViewType.Bars
            Me.LeftViewProcentButton.Checked = vt = UIViewType.Procent
            Me.LeftViewDeltaButton.Checked = vt = UIViewType.Delta

        End Sub
        ''' <summary>
        ''' Same sync as LeftViewMenu_BeforePopup, for the right-hand view.
        ''' </summary>
        Private Sub RightViewMenu_BeforePopup(ByVal sender As Object, ByVal e As SOLNOZO.SandBar.MenuPopupEventArgs) Handles RightViewMenu.BeforePopup
            Dim vt As UIViewType = Me.HexEditor.RightEditorType
            Me.RightViewHexButton.Checked = vt = UIViewType.ByteEdit
            Me.RightViewDecButton.Checked = vt = UIViewType.DecimalEdit
            Me.RightViewTextButton.Checked = vt = UIViewType.TextByte
            Me.RightViewBarsButton.Checked = vt = UIViewType.Bars
            Me.RightViewProcentButton.Checked = vt = UIViewType.Procent
            Me.RightViewDeltaButton.Checked = vt = UIViewType.Delta

        End Sub

        ''' <summary>
        ''' Clicking the menu item itself, not only its arrow, opens its drop-down.
        ''' </summary>
        Private Sub ViewMenu_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeftViewMenu.Activate, RightViewMenu.Activate
            CType(sender, SOLNOZO.SandBar.DropDownMenuItem).Show()
        End Sub

        ''' <summary>
        ''' Swaps the button image to match the editor's current ShowLeadingZeros value.
        ''' </summary>
        Private Sub HexEditor_ShowLeadingZerosChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            If Me.HexEditor.ShowLeadingZeros Then
                Me.ShowLeadingZeros.Image = My.Resources.Text_Show_Leading_Zeros
            Else
                Me.ShowLeadingZeros.Image = My.Resources.Text_Leading_Zeros
            End If
        End Sub

        Private Sub ShowLeadingZeros_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowLeadingZeros.Activate
            ' This only flips the editor setting. The button image follows in
            ' HexEditor_ShowLeadingZerosChanged.
            Me.HexEditor.ShowLeadingZeros = Not Me.HexEditor.ShowLeadingZeros
        End Sub

        ''' <summary>
        ''' The four goto buttons each delegate to the matching caret-positioning method on the
        ''' editor.
        ''' </summary>
        Private Sub GotoFirstNotFFByteButton_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles GotoFirstNotFFByteButton.Activate
            Me.HexEditor.SetCaretToFirstNotFFPos()
        End Sub
        Private Sub GotoNextNotFFByteButton_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles GotoNextNotFFByteButton.Activate
            Me.HexEditor.SetCaretToNextNotFFPos()
        End Sub
        Private Sub GotoLastNotFFByteButton_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles GotoLastNotFFByteButton.Activate
            Me.HexEditor.SetCaretToLastNotFFPos()
        End Sub

        Private Sub GotoPreviousNotFFButton_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles GotoPreviousNotFFButton.Activate
            Me.HexEditor.SetCaretToPreviousNotFFPos()
        End Sub

        ''' <summary>
        ''' Disassembly is left to the host. This control only reports the click, and MyCaretMoved
        ''' enables the button only when a selection exists.
        ''' </summary>
        Private Sub Dasm51Button_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Dasm51Button.Activate
            RaiseEvent DisassemblerButtonClicked(Me, e)
        End Sub


        ''' <summary>
        ''' The button's own checked state is flipped first and then copied into the editor. The
        ''' editor's PaintContentAreas is never read back, so the button is the only record of this
        ''' setting.
        ''' </summary>
        Private Sub ContentAreasButton_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContentAreasButton.Activate
            ContentAreasButton.Checked = Not ContentAreasButton.Checked
            Me.HexEditor.PaintContentAreas = ContentAreasButton.Checked
        End Sub
#End Region

#Region " Methods "
        ''' <summary>
        ''' Does nothing when there is no file name or the file is no longer on disk. Otherwise it
        ''' reloads through Load, which means the Auto format.
        ''' </summary>
        Public Sub Reload() Implements Bridalio.Shared.IEditor.Reload
            If String.IsNullOrEmpty(Me.FileName) Then Exit Sub
            If System.IO.File.Exists(Me.FileName) Then Load(Me.FileName)
        End Sub
#End Region
    End Class
End Namespace
