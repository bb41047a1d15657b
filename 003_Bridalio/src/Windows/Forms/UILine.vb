' Models one row of a hex editor column as a list of character cells. Its byte range is derived
' from the editor's top offset, the row index and bytes per line. UILineCollection keeps each
' line's Index equal to its list position, which LineOffset, Span and LayoutBounds depend on.
' Lines read their bytes from the editor's document, current or original according to the parent's
' ShowOriginalData. They stack one character height apart inside the column's inner bounds and
' paint their chars clipped to their own bounds. Subclasses supply Invalidate and Clone, and Paint
' calls Invalidate before every draw.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.Drawing

Namespace Windows.Forms
    <ComVisible(True)> _
    Public MustInherit Class UILine
        Inherits BXUIElement

        Public Event BoundsChanged As EventHandler

#Region " lifecycle "
        ''' <summary>
        ''' The line starts with no chars and Index 0 until a collection assigns a position through
        ''' SetIndex.
        ''' </summary>
        Public Sub New(ByVal owner As BxHexeditorUIColumn)
            MyBase.New(Point.Empty)
            m_ParentView = owner
            m_Chars = New UICharCollection
        End Sub

#End Region

#Region " properties "
        Private m_Chars As UICharCollection
        ''' <summary>
        ''' Changed only through SetBounds, which LayoutBounds calls.
        ''' </summary>
        Private m_Bounds As RectangleF
        Private m_ParentView As BxHexeditorUIColumn
        Private m_index As Int32


        ''' <summary>
        ''' bounds of this line respective to Client Origin at TopLeft Margin of the View
        ''' </summary>
        Public ReadOnly Property Bounds As RectangleF
            Get
                Return m_Bounds
            End Get
        End Property

        ''' <summary>
        ''' Position inside the owning UILineCollection; LineOffset and LayoutBounds are computed
        ''' from it, so it must match the list order.
        ''' </summary>
        Public ReadOnly Property Index As Int32
            Get
                Return m_index
            End Get
        End Property

        Public ReadOnly Property Chars() As UICharCollection
            Get
                Return m_Chars
            End Get
        End Property

        Public ReadOnly Property ParentView() As BxHexeditorUIColumn
            Get
                Return m_ParentView
            End Get
        End Property


        ''' <summary>
        ''' Reads up to BytesPerLine bytes starting at LineOffset. A negative offset is clamped to 0
        ''' and the count reduced: BytesPerLine 16 and LineOffset -4 read 12 bytes from offset 0. If
        ''' Read returns fewer bytes, the array is shrunk to n, which gives an empty array when n is
        ''' 0.
        ''' </summary>
        Public ReadOnly Property LineData As Byte()
            Get
                Dim edt As BxHexeditor = Me.ParentView.Hexeditor
                Dim offs As Int64 = Me.LineOffset
                Dim bpl As Int32 = edt.BytesPerLine
                If Me.LineOffset < 0 Then
                    offs = 0
                    bpl = CInt(Math.Max(bpl + Me.LineOffset, 0))
                End If
                Dim data(bpl - 1) As Byte
                Dim n = edt.Document.Read(offs, data, 0, data.Length)
                If n < data.Length Then
                    ReDim Preserve data(n - 1)
                End If
                Return data
            End Get
        End Property
        ''' <summary>
        ''' Uses the same clamping and trimming as LineData but reads the document's original
        ''' content. Here the buffer comes before the offset in the argument list.
        ''' </summary>
        Public ReadOnly Property OriginalData As Byte()
            Get
                Dim edt As BxHexeditor = Me.ParentView.Hexeditor
                Dim offs As Int64 = Me.LineOffset
                Dim bpl As Int32 = edt.BytesPerLine
                If Me.LineOffset < 0 Then
                    offs = 0
                    bpl = CInt(Math.Max(bpl + Me.LineOffset, 0))
                End If
                Dim data(bpl - 1) As Byte
                Dim n = edt.Document.ReadFromOriginal(data, offs, 0, data.Length)
                If n < data.Length Then
                    ReDim Preserve data(n - 1)
                End If
                Return data
            End Get
        End Property
        ''' <summary>
        ''' Both sources are re-read on every access, since neither getter caches its result.
        ''' </summary>
        Public ReadOnly Property Data() As Byte()
            Get
                If ParentView.ShowOriginalData Then
                    Return OriginalData
                Else
                    Return LineData
                End If
            End Get
        End Property
        Friend Sub SetIndex(ByVal value As Int32)
            m_index = value
        End Sub


        ''' <summary>
        ''' Built from the raw LineOffset and full BytesPerLine, without the clamping LineData
        ''' applies to negative offsets.
        ''' </summary>
        Public ReadOnly Property Span() As BxLongSpan
            Get
                Return New BxLongSpan(LineOffset, ParentView.Hexeditor.BytesPerLine)
            End Get
        End Property
        Public Function ContainsOffset(ByVal aOffset As Int64) As Boolean
            Return Me.Span.Intersects(aOffset)
        End Function

        ''' <summary>
        ''' Writes the characters into consecutive cells, all in the same colors.
        ''' </summary>
        Friend Sub SetString(ByVal charIndex As Int32, ByVal value As String, ByVal forecolor As Color, ByVal backcolor As Color)
            For i = 0 To value.Length - 1
                SetChar(charIndex + i, value.Chars(i), forecolor, backcolor)
            Next
        End Sub
        ''' <summary>
        ''' Only existing cells are overwritten. An index at or past Count appends at the end
        ''' instead, so writing index 10 on a 4-char line puts the char at index 4.
        ''' </summary>
        Friend Sub SetChar(ByVal chIndex As Int32, ByVal ch As Char, ByVal fc As Color, ByVal bc As Color)
            If chIndex < Chars.Count() Then
                Chars(chIndex).Ch = ch
                Chars(chIndex).ForeColor = fc
                Chars(chIndex).Backcolor = bc
            Else
                Me.AddChar(ch, fc, bc)
            End If
        End Sub
        ''' <summary>
        ''' Example: TopOffset 256, BytesPerLine 16 and Index 3 give offset 304.
        ''' </summary>
        Public ReadOnly Property LineOffset() As Int64
            Get
                Return ParentView.Hexeditor.TopOffset + Index * ParentView.Hexeditor.BytesPerLine
            End Get
        End Property
        ''' <summary>
        ''' Integer division: with BytesPerWord 2, offset 304 gives address 152, and an offset of 5
        ''' gives 2.
        ''' </summary>
        Public ReadOnly Property LineAddress() As Int64
            Get
                Return LineOffset \ ParentView.Hexeditor.BytesPerWord
            End Get
        End Property

        Public Function IsIntersectingDirtyRange(ByVal dirtyRange As BxLongSpan) As Boolean
            Return Me.Span.Intersects(dirtyRange)
        End Function
#End Region

#Region " logic "
        Public MustOverride Sub Invalidate()
        Public MustOverride Function Clone() As UILine
        ''' <summary>
        ''' The line spans the column's inner bounds, one character high, shifted down by Index
        ''' times height rounded up. Height 13.5 and Index 3 shift it by 41 (40.5 rounded up). Char
        ''' layout runs after SetBounds, so chars that read the line's bounds see the updated
        ''' rectangle.
        ''' </summary>
        Public Overridable Sub LayoutBounds()
            Dim lineBounds As RectangleF = m_ParentView.InnerBounds
            Dim cs = m_ParentView.Hexeditor.CharSize
            lineBounds.Height = cs.Height
            lineBounds.Y += CSng(Math.Ceiling(Me.Index * lineBounds.Height))
            SetBounds(lineBounds)
            For Each ch In Me.Chars
                ch.LayoutBounds()
            Next
        End Sub

        ''' <summary>
        ''' BoundsChanged fires only when the rectangle actually differs.
        ''' </summary>
        Protected Sub SetBounds(ByVal value As RectangleF)
            If value <> m_Bounds Then
                m_Bounds = value

                RaiseEvent BoundsChanged(Me, EventArgs.Empty)
            End If
        End Sub

        ''' <summary>
        ''' Adds a char to the end of the line
        ''' </summary>
        Public Sub AddChar(ByVal ch As Char, ByVal forecolor As Color, ByVal backcolor As Color)
            ' Each char is created with this line as its parent.
            m_Chars.Add(New UIBarChar(Me, ch, forecolor, backcolor))
        End Sub


        Public Sub AddString(ByVal value As String, ByVal forecolor As Color, ByVal backcolor As Color)
            For i = 0 To value.Length - 1
                AddChar(value.Chars(i), forecolor, backcolor)
            Next
        End Sub
        ''' <summary>
        ''' removes all elements from the specified index until end
        ''' </summary>
        ''' <param name="charIndex"></param>
        Friend Sub ChopLineAt(ByVal charIndex As Int32)
            ' Example: chars "AB  C" chopped at 4 leave "AB  ", and the trailing spaces are then
            ' removed to give "AB". The space trimming runs even when charIndex is at or past
            ' Count.
            If charIndex < Chars.Count Then
                Do While Chars.Count > charIndex
                    Chars.RemoveAt(Chars.Count - 1)
                Loop
            End If

            Do While Chars.Count > 0 AndAlso Chars(Chars.Count - 1).Ch = " "
                Chars.RemoveAt(Chars.Count - 1)
            Loop
        End Sub

        Private Sub PaintBackground(ByVal e As PaintEventArgs)
        End Sub
        Private Sub PaintForeground(ByVal e As PaintEventArgs)
            ' Here the float bounds are truncated to whole pixels, while Paint uses
            ' Rectangle.Ceiling.
            If e.ClipRectangle.IntersectsWith(Rectangle.Truncate(Bounds)) Then
                For Each ch In Me.Chars
                    ch.Paint(e)
                Next

            End If
        End Sub

        ''' <summary>
        ''' Invalidate runs on every paint call, even when the line lies outside the clip rectangle.
        ''' </summary>
        Public Overrides Sub Paint(ByVal e As PaintEventArgs)
            Invalidate()
            ' Ceiling rounds each of X, Y, width and height up to whole pixels.
            Dim visRect = Rectangle.Ceiling(Bounds)
            If (e.ClipRectangle.IntersectsWith(visRect)) Then
                Dim rect = e.ClipRectangle
                rect.Intersect(visRect)
                Dim ste = New PaintEventArgs(e.Graphics, rect)
                PaintBackground(ste)
                PaintForeground(ste)
            End If
        End Sub

        ''' <summary>
        ''' Draws a rounded highlight in three passes: a wide translucent white outline, a
        ''' translucent fill, then an opaque outline in the same hue on top.
        ''' </summary>
        Protected Sub PaintCaretMarker(ByVal e As PaintEventArgs, ByVal bounds As Rectangle)
            Using p = New Pen(Color.FromArgb(100, 255, 255, 255), 3)
                BxDrawingTool.DrawRoundedRectangle(e.Graphics, bounds, p, 4)
            End Using
            BxDrawingTool.FillRoundedRectangle(e.Graphics, bounds, Color.FromArgb(100, 229, 195, 101), 4)
            BxDrawingTool.DrawRoundedRectangle(e.Graphics, bounds, Color.FromArgb(229, 195, 101), 4)

        End Sub
        Protected m_bytesAtLine As Int32

#End Region
    End Class

    ''' <summary>
    ''' Wraps a List(Of UILine) and keeps each line's Index equal to its position. Add, Insert,
    ''' Remove and RemoveAt renumber the affected lines, and added or inserted lines are
    ''' invalidated.
    ''' </summary>
    <ComVisible(True)> _
    Public Class UILineCollection
        Inherits BXUIElement
        Implements IList(Of UILine)

        Private mInternalList As List(Of UILine)
        Public ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of UILine).Count
            Get
                Return Me.mInternalList.Count
            End Get
        End Property

        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of UILine).IsReadOnly
            Get
                Return False
            End Get
        End Property
        Default Public Property Item(ByVal index As Integer) As UILine Implements System.Collections.Generic.IList(Of UILine).Item
            Get
                Return Me.mInternalList(index)
            End Get
            Set(ByVal value As UILine)
                Me.mInternalList(index) = value
            End Set
        End Property
        ''' <summary>
        ''' SetIndex runs before Invalidate, so the line already knows its position when it is
        ''' invalidated.
        ''' </summary>
        Public Sub Add(ByVal item As UILine) Implements System.Collections.Generic.ICollection(Of UILine).Add
            Me.mInternalList.Add(item)
            item.SetIndex(mInternalList.Count - 1)
            item.Invalidate()
        End Sub
        ''' <summary>
        ''' Lines dropped here keep the Index values they had.
        ''' </summary>
        Public Sub Clear() Implements System.Collections.Generic.ICollection(Of UILine).Clear
            Me.mInternalList.Clear()
        End Sub
        Public Function Contains(ByVal item As UILine) As Boolean Implements System.Collections.Generic.ICollection(Of UILine).Contains
            Return Me.mInternalList.Contains(item)
        End Function
        Public Sub CopyTo(ByVal array() As UILine, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of UILine).CopyTo
            Me.mInternalList.CopyTo(array, arrayIndex)
        End Sub
        Public Function Remove(ByVal item As UILine) As Boolean Implements System.Collections.Generic.ICollection(Of UILine).Remove
            ' Renumbering starts at the removed line's own Index. Removing index 2 from five lines
            ' renumbers the lines now at 2 and 3.
            Dim idx = item.Index
            Dim removed = Me.mInternalList.Remove(item)
            For i = idx To Me.Count - 1
                Me.Item(i).SetIndex(i)
            Next
            Return removed
        End Function

        Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of UILine) Implements System.Collections.Generic.IEnumerable(Of UILine).GetEnumerator
            Return mInternalList.GetEnumerator
        End Function

        Public Function IndexOf(ByVal item As UILine) As Integer Implements System.Collections.Generic.IList(Of UILine).IndexOf
            Return mInternalList.IndexOf(item)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal item As UILine) Implements System.Collections.Generic.IList(Of UILine).Insert
            mInternalList.Insert(index, item)
            item.SetIndex(index)
            item.Invalidate()
            For i = index + 1 To Me.Count - 1
                Me.Item(i).SetIndex(i)
            Next
        End Sub

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.Generic.IList(Of UILine).RemoveAt
            Me.mInternalList.RemoveAt(index)
            For i = index To Me.Count - 1
                Me.Item(i).SetIndex(i)
            Next
        End Sub

        Public Function GetGeneralEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
        ''' <summary>
        ''' The base element's origin is fixed at Point.Empty.
        ''' </summary>
        Public Sub New()
            MyBase.New(System.Drawing.Point.Empty)
            Me.mInternalList = New List(Of UILine)
        End Sub

    End Class

End Namespace
