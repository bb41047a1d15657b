Namespace Windows.Forms

    ''' <summary>
    ''' Visual state of a control, cell or column header; states combine.
    ''' </summary>
    <Flags()> Public Enum BxState
        ''' <summary>
        ''' Each member is a single bit, so states are combined with Or and tested with And. For
        ''' example, Hot Or Focused is 10. None is zero and holds no bit.
        ''' </summary>
        None = 0
        Normal = 1
        Hot = 2
        Pressed = 4
        Focused = 8
        Disabled = 16
        Inactive = 32
        Selected = 64
        ''' <summary>
        ''' SelectedFirst and SelectedLast are separate bits, so an item that is both the first and
        ''' the last of a selection holds 128 Or 256, which is 384.
        ''' </summary>
        SelectedFirst = 128
        SelectedLast = 256
    End Enum

    ''' <summary>
    ''' Number bases a BxNumberBox accepts; bases combine.
    ''' </summary>
    <Flags()> Public Enum BxAllowedNumberBase
        ''' <summary>
        ''' Each base is a single bit, so Decimal Or Hexadecimal is 12, and None (zero) allows no
        ''' base.
        ''' </summary>
        None = 0
        Binary = 1
        Octal = 2
        ''' <summary>
        ''' The brackets are needed because Decimal is a Visual Basic keyword.
        ''' </summary>
        [Decimal] = 4
        Hexadecimal = 8
    End Enum

    ''' <summary>
    ''' What one pane of the hex editor shows.
    ''' </summary>
    Public Enum UIViewType
        ''' <summary>
        ''' Without explicit values, None is 0, which is the value a field of this type holds before
        ''' it is set.
        ''' </summary>
        None
        ByteEdit
        DecimalEdit
        TextByte
        TextWord
        Bars
        Procent
        Delta
        Bit
    End Enum

    ''' <summary>
    ''' Mouse state of the hex editor.
    ''' </summary>
    Public Enum HexeditorMode
        Normal
        ReadyToDragSelection
        DraggingSelection
        ReadyToDragWordsPerLine
        DraggingWordsPerLine1
        DraggingWordsPerLine2
    End Enum

    Public Enum BxCaretMode
        ''' <summary>
        ''' Insert is 0, so a field of this type that has not been set means insert mode.
        ''' </summary>
        Insert
        OverWrite
    End Enum

    Public Enum BxHexeditorDocumentModificationType
        Typeing
        Backspace
        Delete
        Cut
        Paste
        Replace
        ReplaceAll
        Custom
    End Enum

    Public Enum BxCaretMovementBaseUnit
        Address
        Offset
    End Enum

    <Flags()> Public Enum BxBorder
        ''' <summary>
        ''' No member is zero, so a value with no sides set shows as 0 instead of a name.
        ''' </summary>
        Left = 1
        Right = 2
        Upper = 4
        Bottom = 8
        ''' <summary>
        ''' The combined members are built from the four bits: BottomRight is 10, Horizontal is 12
        ''' and All is 15.
        ''' </summary>
        BottomRight = Bottom Or Right
        Horizontal = Upper Or Bottom
        All = Left Or Right Or Upper Or Bottom
    End Enum

    Public Enum BxRenderElement
        ButtonBackground
        ButtonBorder
        HeaderBackground
        HeaderBorder
        ListItemBackgound
    End Enum

    Public Enum BxRenderer
        ProgExpress
        Vista
    End Enum

    Public Enum FastResizeStrategy
        InnerResize
        OuterResize
    End Enum

    Public Enum FastRowDropKind
        AddDrop
        InsertationDrop
    End Enum

    Public Enum BxGridMode
        Normal
        DragOver
    End Enum

    Public Enum GdiQuadant
        Quadrant1
        Quadrant2
        Quadrant3
        Quadrant4
    End Enum

    Public Enum BxFileChooserStyle
        ChooseFile
        ChooseFolder
    End Enum

    Public Enum BxInstrumentValueDisplay
        None
        DecimalNumber
        HexadecimalNumber
        Logic
        Voltage
    End Enum

    Public Enum BxInstrumentUnit
        None
        V
    End Enum

    Public Enum BxLogicType
        High
        Low
        Voltage
    End Enum

    Public Enum BxProducts
        ProgExpress
        ProgStudio
        ProgStudioCommunity
        TouchStudio
    End Enum

    Public Enum BxSoftware
        ProgExpress
        ProgStudio
    End Enum

    Public Enum BxPackageType
        Dip
        Sop
        Plcc
        Qfp
        Bga
    End Enum

    ''' <summary>
    ''' Which edit commands BxHexeditor.GetEditState finds possible.
    ''' </summary>
    <Flags()> Public Enum EditState
        ''' <summary>
        ''' GetEditState sets one bit for each possible command. For example, copy and paste alone
        ''' give 1 Or 8, which is 9.
        ''' </summary>
        None = 0
        CopyEnabled = 1
        CutEnabled = 2
        DeleteEnabled = 4
        PasteEnabled = 8
        RedoEnabled = 16
        UndoEnabled = 32
        SelectAllEnabled = 64
    End Enum

    ''' <summary>
    ''' Work that BxHexeditor.StartCancelableHeavyLoadProgress runs on its background worker.
    ''' </summary>
    Public Delegate Sub HeavyLoadProgress(ByVal worker As BxBackgroundWorker, ByVal argument As Object)

End Namespace
