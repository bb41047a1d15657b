' Drives the hex editor's view menus, editor switching and selection. The left and right view
' menus mark their current state when they open, and their buttons set LeftEditorType or
' RightEditorType, which both go through Set_EditorType: it either changes flags on an existing
' text editor or swaps the editor through a change action object. BeginUpdate and EndUpdate share
' a counter, so nested update blocks cause one full redraw, at the outermost end. The nested
' selection manager stores the selection as a byte-offset span, derives word addresses from it by
' dividing by BytesPerWord, and on each real change clamps the span, moves the caret, invalidates
' the old and new ranges and notifies the editor. A helper class fills a document byte range with
' a repeated big-endian pattern of 1, 2, 4 or 8 bytes.
Imports Bridalio.[Shared]
Imports Bridalio.[Shared].BxTypes
Imports System.ComponentModel
Imports Bridalio.Localizer
Imports Bridalio.BxDataFormatConverter
Imports Bridalio.Licensing

Namespace Windows.Forms
  Partial Public Class BxHexeditor
    Inherits UserControl
    Implements [Shared].ISupportsEdit,
               [Shared].IEditor,
               [Shared].ISupportTextSearch,
               ILanguageObserver

#Region "Felder"

#End Region

#Region "Events"

#Region "Feldereignisse"
#End Region

#End Region


#Region "Menüs"
#Region "Ansicht linker Bereich"
    ''' <summary>
    ''' Shared by both view menus; sender tells which side is opening. Every item is unchecked
    ''' first, so only the entry for the current view type and the current/original data mode stay
    ''' checked.
    ''' </summary>
    Private Sub LeftSideMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftSideMenu.DropDownOpening, RightSideMenu.DropDownOpening
      Dim mi = CType(sender, ToolStripMenuItem)
      For Each j As ToolStripMenuItem In mi.DropDownItems.OfType(Of ToolStripMenuItem)()
        j.Checked = False
      Next
      If mi Is LeftSideMenu Then
        Select Case LeftEditorType
          Case UIViewType.Bars : LeftSideBarsButton.Checked = True
          Case UIViewType.Bit : LeftSideBitButton.Checked = True
          Case UIViewType.ByteEdit : LeftSideHexButton.Checked = True
          Case UIViewType.DecimalEdit : LeftSideDecimalButton.Checked = True
          Case UIViewType.Delta : LeftSideDeltaButton.Checked = True
          Case UIViewType.Procent : LeftSidePercentButton.Checked = True
          Case UIViewType.TextByte : LeftSide8BitTextButton.Checked = True
          Case UIViewType.TextWord : LeftSideTextButton.Checked = True
        End Select
        If LeftEditor.ShowOriginalData = True Then
          LeftSideOriginalValuesButton.Checked = True
        Else
          LeftSideCurrentValuesButton.Checked = True
        End If
      Else
        Select Case RightEditorType
          Case UIViewType.Bars : RightSideBarsButton.Checked = True
          Case UIViewType.Bit : RightSideBitButton.Checked = True
          Case UIViewType.ByteEdit : RightSideHexButton.Checked = True
          Case UIViewType.DecimalEdit : RightSideDecimalButton.Checked = True
          Case UIViewType.Delta : RightSideDeltaButton.Checked = True
          Case UIViewType.Procent : RightSidePercentButton.Checked = True
          Case UIViewType.TextByte : RightSide8BitTextButton.Checked = True
          Case UIViewType.TextWord : RightSideTextButton.Checked = True
        End Select
        If RightEditor.ShowOriginalData = True Then
          RightSideOriginalValuesButton.Checked = True
        Else
          RightSideCurrentValuesButton.Checked = True
        End If
      End If
    End Sub

#End Region

#End Region

#Region "Selektierung"
#Region "Methods"
    ''' <summary>
    ''' Calls nest: each BeginUpdate must be matched by an EndUpdate before the deferred redraw
    ''' runs.
    ''' </summary>
    Public Sub BeginUpdate()
      myUpdateCounter += 1
    End Sub

    Public Sub EndUpdate()
      myUpdateCounter -= 1
      ' Only the outermost EndUpdate redraws. For example, Begin, Begin, End leaves the counter at
      ' 1 and nothing is repainted yet.
      If myUpdateCounter = 0 Then
        CompleteInvalidate()
      End If
    End Sub
#End Region

#End Region

#Region "Editoren"
#Region "Methods"
#Region "Public Methods"

    ''' <summary>
    ''' Central path for both editor-type properties; editor is the current left or right view, and
    ''' isRightEdit records which side it is before any swap.
    ''' </summary>
    Private Sub Set_EditorType(ByVal value As UIViewType, ByVal editor As UIEditView)
      Dim fullname As String = editor.[GetType]().FullName
      Dim isRightEdit As Boolean = editor Is RightEditor

      ' Delta and percent views need a file on disk, so an unnamed document must be saved first.
      ' Cancelling either the question or the save dialog leaves the view unchanged.
      If value = UIViewType.Delta OrElse value = UIViewType.Procent Then
        If Document.FileName Is Nothing Then
          If MsgBox(StringProvider.Strings.HexEditor.Messages.PleaseSaveToEnableDeltaView, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, My.Application.Info.ProductName) = MsgBoxResult.Ok Then
            Using dlg As New SaveFileDialog
              If dlg.ShowDialog = DialogResult.OK Then
                Save(dlg.FileName)
              Else
                Exit Sub
              End If
            End Using
          Else
            Exit Sub
          End If

        End If
      End If

      ' Bars, 8-bit text and word text all use UITextEditor and differ only by two flags. If the
      ' text editor is already shown, only the flags change, no editor is replaced, and the method
      ' ends here.
      If value = UIViewType.Bars OrElse value = UIViewType.TextByte OrElse value = UIViewType.TextWord Then
        If fullname = GetType(UITextEditor).FullName Then
          DirectCast(editor, UITextEditor).PaintCharsAsBars = (value = UIViewType.Bars)
          DirectCast(editor, UITextEditor).Fixed8BitEncoding = (value = UIViewType.TextByte)
          RaiseEvent EditorTypeChanged(Me, EventArgs.Empty)
          Exit Sub
        End If

        fullname = GetType(UITextEditor).FullName
      Else
        ' Bars never reaches this branch, which is why GetFulltypeName needs no case for it.
        fullname = GetFulltypeName(value)
      End If

      ' Editor wechseln
      Dim myChangeEditorTypeAction As New BxHexeditorChangeEditorType(Me, fullname, editor.[GetType]().FullName, isRightEdit)
      myChangeEditorTypeAction.Execute()


      ' The flags are set on whichever editor LeftEditor or RightEditor now returns, not on the
      ' editor argument, which refers to the view from before the change.
      If value = UIViewType.Bars OrElse value = UIViewType.TextByte OrElse value = UIViewType.TextWord Then

        Dim textEditor As UITextEditor

        If isRightEdit = True Then
          textEditor = DirectCast(RightEditor, UITextEditor)
        Else
          textEditor = DirectCast(LeftEditor, UITextEditor)
        End If
        textEditor.PaintCharsAsBars = (value = UIViewType.Bars)
        textEditor.Fixed8BitEncoding = (value = UIViewType.TextByte)
        RaiseEvent EditorTypeChanged(Me, EventArgs.Empty)
      End If


    End Sub


    ''' <summary>
    ''' Maps a view type to the full type name that the change action uses. Any value without a
    ''' case, Bars included, gives an empty string.
    ''' </summary>
    Private Shared Function GetFulltypeName(ByVal value As UIViewType) As String
      Dim fullname = ""

      Select Case value
        Case UIViewType.DecimalEdit : fullname = GetType(UIDecimalEditor).FullName
        Case UIViewType.Delta : fullname = GetType(UIDeltaChangesView).FullName
        Case UIViewType.Procent : fullname = GetType(UIProcentualView).FullName
        Case UIViewType.TextByte : fullname = GetType(UITextEditor).FullName
        Case UIViewType.TextWord : fullname = GetType(UITextEditor).FullName
        Case UIViewType.ByteEdit : fullname = GetType(UIByteEditor).FullName
        Case UIViewType.Bit : fullname = GetType(UIBitEditor).FullName

      End Select
      Return fullname
    End Function

#Region "Properties"
    ''' <summary>
    ''' The getter reports the live editor's ViewType; the setter may prompt, save or swap editors,
    ''' so it can end with a different editor object in LeftEditor.
    ''' </summary>
    Public Property LeftEditorType As UIViewType
      Get
        Return LeftEditor.ViewType
      End Get
      Set(ByVal value As UIViewType)
        Set_EditorType(value, LeftEditor)
      End Set
    End Property

    Public Property RightEditorType As UIViewType
      Get
        Return RightEditor.ViewType
      End Get
      Set(ByVal value As UIViewType)
        Set_EditorType(value, RightEditor)
      End Set
    End Property

#End Region

#End Region

#Region "Private Methods"

#Region "RightSideEvents"
    ''' <summary>
    ''' Each button sets its side's editor type, so each click goes through Set_EditorType with its
    ''' save prompt for delta and percent views.
    ''' </summary>
    Private Sub RightSideBarsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightSideBarsButton.Click
      RightEditorType = UIViewType.Bars
    End Sub
    Private Sub RightSideDecimalButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightSideDecimalButton.Click
      RightEditorType = UIViewType.DecimalEdit
    End Sub
    Private Sub RightSideHexButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightSideHexButton.Click
      RightEditorType = UIViewType.ByteEdit
    End Sub
    Private Sub RightSideTextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightSideTextButton.Click
      RightEditorType = UIViewType.TextWord
    End Sub
    Private Sub RightSidePercentButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightSidePercentButton.Click
      RightEditorType = UIViewType.Procent
    End Sub
    Private Sub RightSideDeltaButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightSideDeltaButton.Click
      RightEditorType = UIViewType.Delta
    End Sub
    Private Sub RightSideBitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightSideBitButton.Click
      RightEditorType = UIViewType.Bit
    End Sub
#End Region

#Region "LeftSideEvents"
    Private Sub LeftSideBarsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftSideBarsButton.Click
      LeftEditorType = UIViewType.Bars
    End Sub
    Private Sub LeftSideBitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftSideBitButton.Click
      LeftEditorType = UIViewType.Bit
    End Sub
    Private Sub LeftSideDecimalButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftSideDecimalButton.Click
      LeftEditorType = UIViewType.DecimalEdit
    End Sub
    Private Sub LeftSideHexButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftSideHexButton.Click
      LeftEditorType = UIViewType.ByteEdit
    End Sub

    Private Sub LeftSideTextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftSideTextButton.Click
      LeftEditorType = UIViewType.TextWord
    End Sub
    Private Sub LeftSidePercentButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftSidePercentButton.Click
      LeftEditorType = UIViewType.Procent
    End Sub
    Private Sub LeftSideDeltaButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftSideDeltaButton.Click
      LeftEditorType = UIViewType.Delta
    End Sub
#End Region

    Private Sub RightSide8BitTextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightSide8BitTextButton.Click
      RightEditorType = UIViewType.TextByte
    End Sub

    Private Sub LeftSide8BitTextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftSide8BitTextButton.Click
      LeftEditorType = UIViewType.TextByte
    End Sub

    ''' <summary>
    ''' The menu's Tag is cleared both when it hides and when an item is clicked, so a value stored
    ''' there never carries over into the next opening.
    ''' </summary>
    Private Sub AddressContextMenu_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddressContextMenu.VisibleChanged
      If AddressContextMenu.Visible = False Then
        AddressContextMenu.Tag = Nothing
      End If
    End Sub

    Private Sub AddressContextMenu_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles AddressContextMenu.ItemClicked
      AddressContextMenu.Tag = Nothing
    End Sub

    ''' <summary>
    ''' Syncs the check marks with the current settings each time the menu opens; the two
    ''' address-mode items and the two number-base items each work as a pair of opposites.
    ''' </summary>
    Private Sub AddressContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles AddressContextMenu.Opening
      UseAddressesButton.Checked = Not ShowOffsetInsteadOfAddresses
      UseOffsetsButton.Checked = ShowOffsetInsteadOfAddresses

      UseHexAddressesButton.Checked = AddressColumn.NumberBase = BxNumberBase.Hexadecimal
      UseDecimalAddressesButton.Checked = AddressColumn.NumberBase = BxNumberBase.Decimal

      ShowLeadingZerosButton.Checked = AddressColumn.ShowLeadingZeros
    End Sub


    ''' <summary>
    ''' One handler for all five items. The leading-zeros item toggles its setting, while the others
    ''' set a fixed value.
    ''' </summary>
    Private Sub AddressContextMenuButton_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseOffsetsButton.Click, UseDecimalAddressesButton.Click, UseHexAddressesButton.Click, ShowLeadingZerosButton.Click, UseAddressesButton.Click

      If sender Is UseOffsetsButton Then
        ShowOffsetInsteadOfAddresses = True
      ElseIf sender Is UseAddressesButton Then
        ShowOffsetInsteadOfAddresses = False
      ElseIf sender Is UseHexAddressesButton Then
        AddressColumn.NumberBase = BxNumberBase.Hexadecimal

      ElseIf sender Is UseDecimalAddressesButton Then
        AddressColumn.NumberBase = BxNumberBase.Decimal

      ElseIf sender Is ShowLeadingZerosButton Then
        AddressColumn.ShowLeadingZeros = Not AddressColumn.ShowLeadingZeros

      End If
    End Sub

    Private Sub ViewMenu_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
      Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Reopens only when a file name is set and the file still exists, using the document's current
    ''' file format.
    ''' </summary>
    Public Sub Reload() Implements IEditor.Reload
      If String.IsNullOrEmpty(FileName) = False AndAlso System.IO.File.Exists(FileName) = True Then
        Open(FileName, Document.FileFormat)
      End If
    End Sub
#End Region

#Region "Eventhandler"

    ''' <summary>
    ''' Any change to the undo or redo stack triggers a full redraw.
    ''' </summary>
    Private Sub m_UndoRedoManger_UndoRedoStackChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_UndoRedoManger.UndoRedoStackChanged
      Me.CompleteInvalidate()
    End Sub

    ''' <summary>
    ''' These four buttons set the same ShowOriginalData flag that the menu-opening handler reads
    ''' back to check the current or original values item.
    ''' </summary>
    Private Sub LeftSideCurrentValuesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftSideCurrentValuesButton.Click
      LeftEditor.ShowOriginalData = False
    End Sub

    Private Sub LeftSideOriginalValuesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftSideOriginalValuesButton.Click
      LeftEditor.ShowOriginalData = True
    End Sub


    Private Sub RightSideCurrentValuesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightSideCurrentValuesButton.Click
      RightEditor.ShowOriginalData = False
    End Sub

    Private Sub RightSideOriginalValuesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightSideOriginalValuesButton.Click
      RightEditor.ShowOriginalData = True
    End Sub

#End Region


#End Region
#End Region

    Private Sub BxHexeditor_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop

    End Sub

    ''' <summary>
    ''' The lab window is created on first use and reused while open; Editor is set again on every
    ''' show.
    ''' </summary>
    Private Sub LabsMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabsMenu.Click
      If labs Is Nothing Then
        labs = New BxHexeditorLab()
      End If
      labs.Editor = Me
      labs.Show()
    End Sub

    ''' <summary>
    ''' Clearing the field on close makes the next click create a new lab window and stops Trace
    ''' output from going to a closed form.
    ''' </summary>
    Private Sub labs_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles labs.FormClosed
      labs = Nothing
    End Sub


    ''' <summary>
    ''' Tracing is silently dropped whenever no lab window is open.
    ''' </summary>
    Public Sub Trace(ByVal format As String, ByVal ParamArray args() As Object)
      If labs Is Nothing = False Then
        labs.Trace(format, args)
      End If
    End Sub
    Public Sub TraceLine(ByVal format As String, ByVal ParamArray args() As Object)
      If labs Is Nothing = False Then
        labs.TraceLine(format, args)
      End If
    End Sub

    Private Sub myCaret_CaretMoved(ByVal sender As Object, ByVal e As System.EventArgs) Handles myCaret.CaretMoved
      ' Caret moves during an update are not forwarded, so listeners are not flooded while
      ' IsUpdateing is true.
      If IsUpdateing = False Then RaiseEvent CaretMoved(Me, e)
    End Sub


    ''' <summary>
    ''' Any exception from closing or disposing the lab window is swallowed, so disposing the editor
    ''' continues.
    ''' </summary>
    Private Sub BxHexeditor_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
      If Me.labs Is Nothing = False Then
        Try
          labs.Close()
          labs.Dispose()
        Catch ex As Exception

        End Try

      End If

    End Sub

    ''' <summary>
    ''' Stores the selection as a span of byte offsets. The address-based properties divide by
    ''' BytesPerWord, so with 2 bytes per word an offset span starting at 10 with length 6 reports
    ''' SelectionStart 5 and SelectionLength 3.
    ''' </summary>
    Public Class BxHexeditorSelectionManager

#Region "Member"

      <EditorBrowsable(EditorBrowsableState.Never)> _
      Private myHexeditor As BxHexeditor

      <EditorBrowsable(EditorBrowsableState.Never)>
      Private mySelectedSpan As BxLongSpan
      <EditorBrowsable(EditorBrowsableState.Never)>
      Private myAutoUpdateCaretPostion As Boolean = True
#End Region

#Region "Properties"

#Region "allgemeine Eigenschaften"


      ''' <summary>
      ''' Read by the SelectedSpanOffsetBased setter and by UpdateCaretPostion; when false, changing
      ''' the selection leaves the caret where it is.
      ''' </summary>
      Public Property AutoUpdateCaretPosition() As Boolean
        Get
          Return myAutoUpdateCaretPostion
        End Get
        Set(ByVal value As Boolean)
          If myAutoUpdateCaretPostion <> value Then
            myAutoUpdateCaretPostion = value
          End If
        End Set
      End Property

#End Region

#Region "Objekteigenschaften"


      Public ReadOnly Property Editor() As BxHexeditor
        <DebuggerStepThrough()>
        Get
          Return myHexeditor
        End Get
      End Property

      Public ReadOnly Property Caret() As BxHexeditorCaret
        Get
          Return Editor.Caret
        End Get
      End Property

      Public ReadOnly Property Document() As HugeFileDocument
        Get
          Return Editor.Document
        End Get
      End Property

#End Region

#Region "Berechnete Eigenschaften"


      ''' <summary>
      ''' Moves to the word position of the first selected address, sets its column to 0 and
      ''' converts back, giving the address at the start of that line.
      ''' </summary>
      Public ReadOnly Property LineAddressOfSelectionStart() As Long
        Get
          Dim pos = Editor.AddressToLeftWordPosition(FirstAddress)
          pos.Column = 0
          Return Editor.PositionToAddress(pos)
        End Get
      End Property
      ''' <summary>
      ''' Integer division truncates, so with 4 bytes per word offsets 8 to 11 all give address 2.
      ''' </summary>
      Public ReadOnly Property FirstAddress() As Long
        Get
          Return SelectedSpanOffsetBased.First \ Editor.BytesPerWord
        End Get
      End Property

      Public ReadOnly Property LastAddress() As Long
        Get
          Return SelectedSpanOffsetBased.Last \ Editor.BytesPerWord
        End Get
      End Property

#End Region

#Region "Offset basierte Adreseigenschaften"


      ''' <summary>
      ''' Built from the address-based start and length, so it is in word units, unlike the
      ''' offset-based span below.
      ''' </summary>
      Public ReadOnly Property SelectedSpan() As BxLongSpan
        Get
          Return New BxLongSpan(SelectionStart, SelectionLength)
        End Get
      End Property

      Public Property SelectedSpanOffsetBased() As BxLongSpan
        <DebuggerStepThrough>
        Get
          Return mySelectedSpan
        End Get
        Set(ByVal value As BxLongSpan)

          ' Assigning an equal span does nothing, so no redraw and no SelectionChanged event
          ' happen.
          If SelectedSpanOffsetBased = value Then Exit Property

          Dim oldSpan = SelectedSpanOffsetBased
          Dim newSpan = New BxLongSpan(value.Start, value.Length)

          ' A span that begins before offset 0 gets its length changed by the negative first
          ' offset while Start stays the same; for example, a First of -3 adds 3 to Length.
          If newSpan.First < 0 Then newSpan = New BxLongSpan(newSpan.Start, newSpan.Length - newSpan.First)
          Dim docBytes = Document.ByteCount
          ' The span may reach up to BytesPerWord-1 bytes past the document end without being cut.
          ' With 100 bytes and 2 bytes per word, a Last of 101 is kept, while a Last of 105
          ' shortens the length by 105-99 = 6.
          If newSpan.Last >= docBytes + Editor.BytesPerWord Then
            newSpan = New BxLongSpan(newSpan.Start, newSpan.Length - (newSpan.Last - (docBytes - 1)))
          End If

          mySelectedSpan = newSpan

          ' The caret is moved before the event is raised, so SelectionChanged handlers already
          ' see the new caret position.
          If AutoUpdateCaretPosition Then UpdateCaretPostion()

          Dim e = New BxHexeditorSelectionChangedArgs(oldSpan, SelectedSpanOffsetBased)
          Dim dirtySpan = oldSpan.Clone()
          ' The area to repaint is the union of the old and new spans, so bytes that leave the
          ' selection are redrawn as well.
          dirtySpan.Extend(SelectedSpanOffsetBased)

          ' Rebuilt from First with AbsLength+1 bytes to cover both ends of the union.
          dirtySpan = New BxLongSpan(dirtySpan.First, dirtySpan.AbsLength + 1)
          Editor.Invalidate(dirtySpan)

          Editor.mySelectionChanged(e)

        End Set
      End Property

      Public Property SelectionStartOffsetBased() As Long
        <DebuggerStepThrough>
        Get
          Return SelectedSpanOffsetBased.Start
        End Get
        <DebuggerStepThrough>
        Set(ByVal value As Long)
          ' Changes keep the current length and pass through SelectOffsetBased, so clamping, caret
          ' update and notification run as for any span change.
          If SelectedSpanOffsetBased.Start <> value Then
            If value = -1 Then
              Throw New System.NotImplementedException()
            End If
            Me.SelectOffsetBased(value, SelectedSpanOffsetBased.Length)
          End If
        End Set
      End Property

      Public Property SelectionLengthOffsetBased() As Long
        <DebuggerStepThrough>
        Get
          Return SelectedSpanOffsetBased.Length
        End Get
        <DebuggerStepThrough>
        Set(ByVal value As Long)
          If SelectedSpanOffsetBased.Length <> value Then
            Me.SelectOffsetBased(SelectedSpanOffsetBased.Start, value)
          End If
        End Set
      End Property
#End Region

#Region "Adressbasierte Adreseigenschaften"

      ''' <summary>
      ''' The setter multiplies by BytesPerWord and keeps the current byte length, so setting 5 with
      ''' 4 bytes per word selects from offset 20.
      ''' </summary>
      Public Property SelectionStart() As Long
        Get
          Return SelectionStartOffsetBased \ Editor.BytesPerWord
        End Get
        Set(ByVal value As Long)
          Me.SelectOffsetBased(value * Editor.BytesPerWord, SelectedSpanOffsetBased.Length)
        End Set
      End Property

      Public Property SelectionLength() As Long
        Get
          Return SelectionLengthOffsetBased \ Editor.BytesPerWord
        End Get
        Set(ByVal value As Long)
          ' Goes through the offset-based setter, which ignores the value when the byte length is
          ' unchanged.
          SelectionLengthOffsetBased = value * Editor.BytesPerWord
        End Set
      End Property


      ''' <summary>
      ''' The getter refuses spans larger than AvailableRAMForASingleModification: it shows a
      ''' message and returns an empty array instead of reading.
      ''' </summary>
      Public Property SelectedBytes() As Byte()
        Get

          If SelectedSpanOffsetBased.AbsLength > AvailableRAMForASingleModification Then
            MsgBox(StringProvider.Strings.HexEditor.Memorycapforasingleoperationisabortingthisoperation, MsgBoxStyle.Exclamation, My.Application.Info.ProductName)
            Return New Byte() {}
          End If

          ' The array length equals AbsLength and the read starts at First, the lower end of the
          ' span.
          Dim bytes = New Byte(CInt(SelectedSpanOffsetBased.AbsLength - 1)) {}
          Document.Read(SelectedSpanOffsetBased.First, bytes, 0, bytes.Length)
          Return bytes
        End Get

        Set(ByVal Value() As Byte)

          ' Replaces the selection with Value as one modification passed to
          ' Document.AddAndExecute, recording the caret before and the caret position just after
          ' the inserted bytes.
          Dim action As IUndoableBxAction
          Dim oldCaretPos = Editor.Caret.Position
          Dim newCaretPos = Editor.FocusedEditor.OffsetToColumnLine(SelectedSpanOffsetBased.First + Value.Length)

          ' Above the memory cap only the old length is given to CreateModification; otherwise the
          ' old bytes are read through the getter above so they can be restored later.
          If SelectedSpanOffsetBased.AbsLength > AvailableRAMForASingleModification Then
            action = Editor.CreateModification(SelectedSpanOffsetBased.AbsLength, Value, SelectedSpanOffsetBased.First, "Replaced selected bytes", BxHexeditorDocumentModificationType.Replace, oldCaretPos, newCaretPos)
          Else
            action = Editor.CreateModification(SelectedBytes, Value, SelectedSpanOffsetBased.First, "Replaced selected bytes", BxHexeditorDocumentModificationType.Replace, oldCaretPos, newCaretPos)
          End If


          ' The selection collapses to an empty span right after the new bytes only when the
          ' document accepts and executes the action.
          If Editor.Document.AddAndExecute(action) = True Then
            SelectOffsetBased(SelectedSpanOffsetBased.First + Value.Length, 0)
          End If
        End Set
      End Property

      <CLSCompliant(False)>
      Public ReadOnly Property SelectedWords() As UInt64()
        Get
          ' One UInt64 slot per selected address, read from FirstAddress. If fewer words come
          ' back, the mismatch is traced and reported, but the array is still returned.
          Dim words(CInt(SelectedSpan.AbsLength - 1&)) As UInt64
          If Editor.Document.ReadWords(FirstAddress, words, 0, words.Length, False) <> words.Length Then
            Editor.TraceLine("SelectedWords FEHLER: Anzahl der gelesenen Wörter entspricht nicht der anzahl der markierten Wörter")
            MsgBox("An internal selection error occured on the evaluation of the SelectedWords property. Please send a bug report to Bridalio.", MsgBoxStyle.Critical)
          End If

          Return words
        End Get
      End Property
#End Region

#End Region

#Region "Methoden"

#Region "Hilfsmethoden"

#Region "Scrollroutinen & Eigenschaftsänderungen"
      ''' <summary>
      ''' With a non-empty selection the caret goes to the address just past its end (start 4,
      ''' length 3 gives 7); otherwise it goes to the first selected address.
      ''' </summary>
      Private Sub UpdateCaretPostion()

        If AutoUpdateCaretPosition Then
          If SelectionLength > 0 Then
            Caret.Position = Editor.AddressToLeftWordPosition(Me.SelectionStart + SelectionLength)
          Else
            Caret.Position = Editor.AddressToLeftWordPosition(FirstAddress)
          End If
        End If
      End Sub

#End Region


#End Region

#Region "Selektieren"

      ''' <summary>
      ''' A negative start only shows a message; the span is still passed on to the setter, whose
      ''' clamping then applies. Equal start and length skip the assignment entirely.
      ''' </summary>
      Private Sub SelectOffsetBased(ByVal start As Long, ByVal length As Long)
        If start < 0 Then
          MsgBox(String.Format("invalid offset: {0}", start))
        End If
        If SelectedSpanOffsetBased.Start <> start OrElse SelectedSpanOffsetBased.Length <> length Then
          SelectedSpanOffsetBased = New BxLongSpan(start, length)
        End If
      End Sub

      ''' <summary>
      ''' The start goes through the editor's AddressToOffset, while the length is simply the
      ''' address count times BytesPerWord.
      ''' </summary>
      Public Sub [Select](ByVal aStartAddress As Long, ByVal aAddressCount As Long)
        Dim startOffset As Long = Editor.AddressToOffset(aStartAddress)
        Dim lengthOffset As Long = Editor.BytesPerWord * aAddressCount
        SelectOffsetBased(startOffset, lengthOffset)
      End Sub

      ''' <summary>
      ''' Selects every byte of the document; for an empty document the span starts at 0 with length
      ''' 0.
      ''' </summary>
      Public Sub SelectAll()
        SelectOffsetBased(0, Document.ByteCount)
      End Sub

#End Region


      ''' <summary>
      ''' Shows first and last byte offsets as 8-digit hex, for example First 16 and Last 31 give
      ''' 00000010H - 0000001FH after the localized label.
      ''' </summary>
      Public Function GetRangeString() As String
        Return String.Format("{0} {1:X8}H - {2:X8}H", StringProvider.Strings.Edit.CurrentSelection, SelectedSpanOffsetBased.First, SelectedSpanOffsetBased.Last)
      End Function


      ''' <summary>
      ''' A selection manager always has an owning editor and starts with an empty span.
      ''' </summary>
      Public Sub New(ByVal owner As BxHexeditor)
        If owner Is Nothing = True Then
          Throw New ArgumentNullException("owner")
        End If
        myHexeditor = owner
        mySelectedSpan = BxLongSpan.Empty


      End Sub

#End Region

    End Class

  End Class
End Namespace


Namespace Windows.Forms
  ''' <summary>
  ''' Each fill writes its pattern from index onward, so the pattern is aligned to index and not to
  ''' word boundaries in the document.
  ''' </summary>
  Class BxHexeditorArrayHelper

    ''' <summary>
    ''' Wertfüllt einen Speicherbereich im Hexeditor
    ''' </summary>
    ''' <param name="array">das Bytearray, welches als Quelle dient</param>
    ''' <param name="index">das Byte an welcher Stelle darin geschrieben werden soll</param>
    ''' <param name="length">die Doppelwortlänge bzw. basierend auf wie viele Bytes pro Wort im Hexeditor angegeben sind</param>
    Friend Shared Sub FillByteArray(ByVal array As HugeFileDocument, ByVal value As Byte, ByVal index As Long, ByVal length As Long)
      ' Loop indices are Integer, so both index and index+length must stay within the document and
      ' within Int32 range; index may equal ByteCount only when length is 0.
      If index > array.ByteCount OrElse index < 0 OrElse index > &H7FFFFFFF Then
        Throw New ArgumentOutOfRangeException("Argumentfehler beim Parameter index.")
      End If
      If length < 0 OrElse index + length > array.ByteCount OrElse index + length > &H7FFFFFFF Then
        Throw New ArgumentOutOfRangeException("Argumentfehler bei dem Parameter length.")
      End If

      ' A length of 0 writes nothing because the loop end is below its start.
      For i As Integer = CInt(index) To CInt(index + length) - 1
        array(i) = value
      Next
    End Sub

    <CLSCompliant(False)>
    Friend Shared Sub FillByteArrayWithWordValue(ByVal array As HugeFileDocument, ByVal value As UInt16, ByVal index As Long, ByVal length As Long)

      If index > array.ByteCount OrElse index < 0 OrElse index > &H7FFFFFFF Then
        Throw New ArgumentOutOfRangeException("Argumentfehler beim Parameter index.")
      End If
      If length < 0 OrElse index + length > array.ByteCount OrElse index + length > &H7FFFFFFF Then
        Throw New ArgumentOutOfRangeException("Argumentfehler bei dem Parameter length.")
      End If

      ' Writes the word big-endian, starting with the high byte at index. With &H1234 and length 5
      ' the bytes are 12 34 12 34 12, so an odd length ends on a high byte.
      Dim high As Boolean = True
      Dim highByte As Byte = CByte((value >> 8) And &HFF)
      Dim lowByte As Byte = CByte(value And &HFF)

      For i As Integer = CInt(index) To CInt(index + length) - 1
        array(i) = CByte(IIf(high, highByte, lowByte))
        high = Not high
      Next
    End Sub

    <CLSCompliant(False)>
    Friend Shared Sub FillByteArrayWithDoubleWordValue(ByVal array As HugeFileDocument, ByVal value As UInt32, ByVal index As Long, ByVal length As Long)
      If index > array.ByteCount OrElse index < 0 OrElse index > &H7FFFFFFF Then
        Throw New ArgumentOutOfRangeException("Argumentfehler beim Parameter index.")
      End If
      If length < 0 OrElse index + length > array.ByteCount OrElse index + length > &H7FFFFFFF Then
        Throw New ArgumentOutOfRangeException("Argumentfehler bei dem Parameter length.")
      End If

      Dim byteIndex = 0

      ' Only elements 0 to 3 are filled and read, because byteIndex wraps modulo 4.
      Dim bytes = New Byte(4) {}
      bytes(0) = CByte(value >> 24 And &HFFUL)
      bytes(1) = CByte(value >> 16 And &HFFUL)
      bytes(2) = CByte(value >> 8 And &HFFUL)
      bytes(3) = CByte(value And &HFFUL)

      ' The four bytes repeat big-endian from index; with &H11223344 and length 6 the result is 11
      ' 22 33 44 11 22.
      For i As Integer = CInt(index) To CInt(index + length) - 1
        array(i) = bytes(byteIndex)
        byteIndex = (byteIndex + 1) Mod 4
      Next
    End Sub

    <CLSCompliant(False)>
    Friend Shared Sub FillByteArrayWithQuadWordValue(ByVal array As HugeFileDocument, ByVal value As UInt64, ByVal index As Long, ByVal length As Long)
      If index > array.ByteCount OrElse index < 0 OrElse index > &H7FFFFFFF Then
        Throw New ArgumentOutOfRangeException("Argumentfehler beim Parameter index.")
      End If
      If length < 0 OrElse index + length > array.ByteCount OrElse index + length > &H7FFFFFFF Then
        Throw New ArgumentOutOfRangeException("Argumentfehler bei dem Parameter length.")
      End If

      Dim byteIndex = 0

      ' The array has nine elements, but the ninth is never read because byteIndex wraps modulo 8.
      Dim bytes = New Byte(8) {}
      bytes(0) = CByte(value >> 56 And &HFFUL)
      bytes(1) = CByte(value >> 48 And &HFFUL)
      bytes(2) = CByte(value >> 40 And &HFFUL)
      bytes(3) = CByte(value >> 32 And &HFFUL)

      bytes(4) = CByte(value >> 24 And &HFFUL)
      bytes(5) = CByte(value >> 16 And &HFFUL)
      bytes(6) = CByte(value >> 8 And &HFFUL)
      bytes(7) = CByte(value And &HFFUL)

      ' The eight bytes repeat, most significant first, from index; a length that is not a
      ' multiple of 8 ends part-way through the pattern.
      For i As Integer = CInt(index) To CInt(index + length) - 1
        array(i) = bytes(byteIndex)
        byteIndex = (byteIndex + 1) Mod 8
      Next
    End Sub

  End Class
End Namespace
