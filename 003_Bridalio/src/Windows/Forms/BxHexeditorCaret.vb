Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes

Namespace Windows.Forms
''' <summary>
''' Repräsentiert den Editor Caret
''' </summary>
''' <remarks></remarks>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxHexeditorCaret

    ''' <summary>
    ''' ist der Caret selbst.
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents myCaret As BxCaret

    ''' <summary>
    ''' wird ausgelöst, wenn mode geändert wurde.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ModeChanged As EventHandler

    ''' <summary>
    ''' wird ausgelöst, wenn die Position des Carets geändert wurde.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event CaretMoved As EventHandler

    ''' <summary>
    ''' der Editormodus.
    ''' </summary>
    ''' <remarks></remarks>
    Private myMode As BxCaretMode = BxCaretMode.OverWrite

    ''' <summary>
    ''' die Position vom Caret.
    ''' </summary>
    ''' <remarks></remarks>
    Private myPosition As BxPosition

    ''' <summary>
    ''' stellt den Eltern Editor da.
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents myHexEditor As BxHexeditor

    ''' <summary>
    ''' Das aktuelle Offset.
    ''' </summary>
    ''' <remarks></remarks>
    Private myOffset As Long

#Region "Konstruktoren"

    ''' <summary>
    ''' erzeugt eine Instanz vom Editorcaret.
    ''' </summary>
    ''' <param name="owner"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal owner As BxHexeditor)
        ' The owner must not be Nothing, since its CharSize is read here. The caret starts as one
        ' full character cell at the client origin, which matches the OverWrite default of myMode.
        Me.myCaret = New BxCaret(owner, New Rectangle(Point.Empty, owner.CharSize))
        Me.myHexEditor = owner
    End Sub

#End Region

#Region "Eigenschafen"

    ''' <summary>
    ''' fragt die Begrennzung der Position des Carets in Pixeln ab.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ClientBounds() As Rectangle
        Get
            Return Me.myCaret.Bounds
        End Get
    End Property
    ''' <summary>
    ''' fragt den Modus des Carets ab. oder stellt diesen ein.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Mode() As BxCaretMode
        Get
            Return Me.myMode
        End Get
        Set(ByVal value As BxCaretMode)
            ' The trace line is written on every set, even when the mode does not change.
            myHexEditor.TraceLine("Caret: Mode = {0}", System.Enum.GetName(GetType(BxCaretMode), value))
            ' Setting the same mode again does nothing, so ModeChanged is raised only on a real
            ' change.
            If (value <> Me.myMode) Then
                Dim oldValue As BxCaretMode = Me.myMode
                Me.myMode = value
                ' The size is updated before the event is raised, so handlers already see the new
                ' caret shape.
                Me.UpdateCaretSize()
                RaiseEvent ModeChanged(Me, EventArgs.Empty)
                myHexEditor.TraceLine("Caret: Modus {0} -> {1}", System.Enum.GetName(GetType(BxCaretMode), oldValue), System.Enum.GetName(GetType(BxCaretMode), value))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ruft das aktuelle Offset ab. Oder Stellt dieses ein.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Offset() As Long
        Get
            Return myOffset
        End Get
        Friend Set(ByVal value As Long)
            myOffset = value
        End Set
    End Property

    ''' <summary>
    ''' Ruft das aktuelle Wordoffset des Caretoffsets ab.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property WordOffset() As Long
        Get
            Return myHexEditor.AddressToOffset(Address)
        End Get
    End Property

    ''' <summary>
    ''' Ruft die Adresse der Caretposition ab
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Address() As Long
        Get
            ' Address is derived from Offset each time it is read and is never stored.
            Return myHexEditor.OffsetToAddress(Offset)
        End Get
    End Property

    ''' <summary>
    ''' Ruft die Adresse ab, die in der Zeile, in welcher der Caret sich befindet als erstes angezeigt wird.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LineAddress() As Long
        Get
            Return myHexEditor.PositionToAddress(New BxPosition(LineNumber, 0))
        End Get
    End Property

    ''' <summary>
    ''' Ruft die Adresse ab, die in der Zeile, in welchem der Caret sich befindet als letztes angezeigt wird.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LastLineAddress() As Long
        Get
            ' The value is clamped so it never goes past the last existing word. For example,
            ' LineAddress 32, WordsPerLine 16 and AppendAddress 40 give Min(47, 39) = 39.
            Return Math.Min(LineAddress + myHexEditor.WordsPerLine - 1, myHexEditor.Document.AppendAddress - 1)
        End Get
    End Property

    ''' <summary>
    ''' Ruft die Koordinaten des Caret ab, oder Stellt diese ein.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Position() As BxPosition
        Get
            Return myPosition
        End Get
        Set(ByVal value As BxPosition)
            myHexEditor.TraceLine("Caret: Der setter von der Position Eigenschaft wurde aufgerufen.")
            ' Setting an equal position does nothing: no redraw, no scrolling and no CaretMoved.
            If (myPosition <> value) Then
                Dim oldPosition As BxPosition = myPosition
                Dim clientPosition As Point = myHexEditor.PositiontoClient(value)
                ' Outside the area between the headline and the control height, the caret is
                ' hidden. Position and offset are still updated below.
                If (clientPosition.Y < myHexEditor.HeadlineHeightInPixel) OrElse (clientPosition.Y > myHexEditor.Height) Then
                    Me.Hide()
                Else
                    myCaret.Bounds = New Rectangle(clientPosition, myCaret.Size)
                End If
                Me.myPosition = value

                ' Übernahme der neuen Offsetadresse.
                Me.myOffset = myHexEditor.PositionToOffset(Me.myPosition)
                ' The direction of the line move picks the alignment passed to
                ' ForceCaretVisibility. Moving down uses Bottom, moving up uses Top, and a move
                ' within the same line uses DontCare.
                If (oldPosition.Line < Me.myPosition.Line) Then
                    myHexEditor.ForceCaretVisibility(BxVerticalAlignment.Bottom)
                ElseIf (oldPosition.Line > Me.myPosition.Line) Then
                    myHexEditor.ForceCaretVisibility(BxVerticalAlignment.Top)
                Else
                    myHexEditor.ForceCaretVisibility(BxVerticalAlignment.DontCare)
                End If
                RaiseEvent CaretMoved(Me, EventArgs.Empty)
                myHexEditor.TraceLine("Die Position vom Caret wurde von {0} auf {1} verändert.", oldPosition.ToString(), value.ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ruft die Spalte ab, in welcher sich der Caret befindet.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ColumnNumber() As Long
        Get
            Return myPosition.Column
        End Get
    End Property

    ''' <summary>
    ''' Ruft die Zeile ab, in welcher sich der Caret befindet.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LineNumber() As Long
        Get
            Return myPosition.Line
        End Get
    End Property

    ''' <summary>
    ''' Ruft ab, ob der Cursor sichbar ist.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property IsVisible() As Boolean
        Get
            ' Both tests must pass. The line must be inside the visible rows, and the X position
            ' must lie strictly between the right edge of the address column and the control
            ' width.
            If ((LineNumber >= myHexEditor.TopLine) AndAlso (LineNumber < (myHexEditor.TopLine + myHexEditor.VisibleLineCount))) Then
                Return ((myCaret.Location.X > myHexEditor.AddressColumn.OuterBounds.Right) AndAlso (myCaret.Location.X < myHexEditor.Width))
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Aktualisiert die Position vom Caret.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub UpdateCaretPosition(ByVal clientPosition As Point, ByVal line As Long, ByVal column As Long)
        ' Unlike the Position setter, this has no equality check and does not call
        ' ForceCaretVisibility. CaretMoved is raised on every call.
        myHexEditor.TraceLine("Caret: UpdateCaretPosition wurde aufgerufen()")
        myCaret.Bounds = New Rectangle(clientPosition, myCaret.Size)
        Me.myPosition = New BxPosition(line, column)

        ' The offset comes from the focused editor here, not from the hex editor itself as in the
        ' Position setter.
        Me.myOffset = Me.myHexEditor.FocusedEditor.PositionToOffset(Me.myPosition)
        Dim visibleArea As Rectangle = Me.myHexEditor.FocusedEditor.Bounds
        ' The visible area is the focused editor's bounds, minus the headline rows at the top.
        visibleArea.Y = myHexEditor.HeadlineHeightInPixel
        visibleArea.Height -= myHexEditor.HeadlineHeightInPixel

        If ((visibleArea.Contains(clientPosition)) = False) Then
            Me.Hide()
        End If
        myCaret.Hide()
        myCaret.Show()

        RaiseEvent CaretMoved(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Stellt die Größe vom Caret ein.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Friend Sub SetSize(ByVal value As Size)
        Me.myCaret.Size = value
    End Sub

#End Region


#Region "Methoden"

    ''' <summary>
    ''' Verbirgt den Caret.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Hide()
        Me.myCaret.Hide()
    End Sub

    ''' <summary>
    ''' Zeigt den Caret.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Show()
        Me.myCaret.Show()
    End Sub

    ''' <summary>
    ''' Prüft, ob der Caret die Apeendadresse einnimmt.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ResideOnAppendAddress() As Boolean
        ' This is true only when the caret address equals WordCount, that is, the slot one past
        ' the last word.
        Return (Me.myHexEditor.Document.WordCount = Me.Address)
    End Function

    ''' <summary>
    ''' Größenänderung...
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OwnerChangedCharsize(ByVal sender As Object, ByVal e As EventArgs) Handles myHexEditor.CharSizeChanged
        ' This runs through WithEvents whenever the owner's character size changes, so the caret
        ' follows font changes.
        Me.UpdateCaretSize()
    End Sub

    ''' <summary>
    ''' aktualisiert die Größe vom Caret.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateCaretSize()
        Dim size As Size = Me.myHexEditor.CharSize
        ' Insert mode shows a bar one pixel wide. OverWrite keeps the full character cell.
        If (Me.myMode = BxCaretMode.Insert) Then
            size.Width = 1
        End If
        Me.myCaret.Size = size
    End Sub

#End Region

End Class
End Namespace
