Namespace Windows.Forms

    ''' <summary>
    ''' Paints the parts of Bx controls in one look (ProgExpressRenderer, VistaRenderer).
    ''' </summary>
    Public Interface IBxRenderer
        Function GetColors(ByVal aElement As BxRenderElement, ByVal aState As BxState) As Color()
        Sub PaintButtonBorder(ByVal e As PaintEventArgs, ByVal bounds As Rectangle, ByVal aState As BxState)
        Sub PaintButtonBackground(ByVal e As PaintEventArgs, ByVal bounds As Rectangle, ByVal aState As BxState)
        Sub PaintComboBoxArrow(ByVal e As PaintEventArgs, ByVal theBounds As Rectangle, ByVal aState As BxState)
        Sub PaintComboboxItem(ByVal e As PaintEventArgs, ByVal aText As String, ByVal theBounds As Rectangle, ByVal aState As BxState, ByVal aTextOffset As Point)
    End Interface

    ''' <summary>
    ''' The editor a FastGrid opens on a cell.
    ''' </summary>
    Public Interface ICellEditor
        ReadOnly Property EditedCell() As Cells.AbstractCell
        ReadOnly Property Value() As Object
        Sub Dispose()
    End Interface

    ''' <summary>
    ''' Paints the column headers and expand buttons of a FastGrid.
    ''' </summary>
    Public Interface IFastRenderer
        Sub DrawColumnHeaderBackground(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal state As BxState, ByVal prevSep As Boolean, ByVal nextSep As Boolean)
        Sub DrawColumnHeader(ByVal graphics As Graphics, ByVal column As FastColumn, ByVal bounds As Rectangle, ByVal state As BxState, ByVal aSortOrder As SortOrder)
        Sub DrawExpandButton(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal expanded As Boolean)
    End Interface

    ''' <summary>
    ''' The control (BXUIComposer) that hosts drawn UI elements and hands them its mouse events.
    ''' </summary>
    Public Interface IBxUIHost
        Sub Invalidate()
        Sub Invalidate(ByVal aClip As Region)
        Sub Invalidate(ByVal aClip As Rectangle)
        ReadOnly Property ControlCount() As Integer
        Sub AddControl(ByVal aControl As Control)
        Sub RemoveControl(ByVal aControl As Control)
        Sub SetCursor(ByVal newCursor As Cursor)
        Sub RestoreCursor()
        Event MouseClick As MouseEventHandler
        Event MouseDown As MouseEventHandler
        Event MouseMove As MouseEventHandler
        Event MouseUp As MouseEventHandler
    End Interface

    ''' <summary>
    ''' A drawn element that lives on an IBxUIHost.
    ''' </summary>
    Public Interface IBXUIControl
        Property Host() As IBxUIHost
    End Interface

    Public Interface IBxUIELement
        Sub Paint(ByVal pe As PaintEventArgs)
        Function IsHit(ByVal aClientPoint As Point) As Boolean
        Property Origin() As Point
    End Interface

    ''' <summary>
    ''' A drawn chip of the pin configurator.
    ''' </summary>
    Public Interface IBxChip
        Sub SetPinMode(ByVal pinNumber As Integer, ByVal pinModeID As Integer)
        Function GetPinModes() As Integer()
        Function GetMode(ByVal pinNumber As Integer) As Integer
        ReadOnly Property PinCount() As Integer
        ReadOnly Property PinWidth() As Integer
        Sub MirrorPins()
        Sub RotatePinsLeft()
        Sub RotatePinsRight()
        ReadOnly Property Size() As Size
    End Interface

End Namespace
