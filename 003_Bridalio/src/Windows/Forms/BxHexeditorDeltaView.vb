' A scrollable control that draws the document's delta list as a grid of square cells, one per
' entry plus one for the trailing sentinel, each filled with the entry's backcolor and labelled
' with its ID. UpdateItemList counts the cells and sizes the scroll area. OnResize recomputes the
' column count before recounting, and OnPaint walks the list again, placing each cell by its
' index. Assigning Document also triggers the recount.
Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO
Imports System.Runtime.InteropServices

Namespace Windows.Forms
    <ComVisible(True)> _
    Partial Public Class BxHexeditorDeltaView

        ''' <summary>
        ''' Number of cells, counting the sentinel, so it is at least 1.
        ''' </summary>
        Private itmCount As Integer = 1
        ''' <summary>
        ''' Cell pitch in pixels, used for both grid spacing and scroll size.
        ''' </summary>
        Private Const deltaSize As Integer = 20
        ''' <summary>
        ''' Columns per row, recomputed from the width in OnResize and never below 1.
        ''' </summary>
        Private ItemsPerRow As Integer = deltaSize

        Dim rand As New Random

        Private myDocument As BxBinaryDocument

        <System.ComponentModel.Browsable(False)> _
        <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
        Public Property Document() As BxBinaryDocument
            Get
                Return myDocument
            End Get
            Set(ByVal value As BxBinaryDocument)
                myDocument = value
                UpdateItemList()
            End Set
        End Property

        Public Sub New()

            ' User painting with double buffering and redraw on resize lets the whole grid be
            ' repainted without flicker when the size changes.
            Me.SetStyle(ControlStyles.UserPaint, True)
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.ResizeRedraw, True)
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

            'This call is required by the Windows Form Designer.
            InitializeComponent()
            Me.myDocument = New BxBinaryDocument()
            Me.AutoScroll = True

            UpdateItemList()

        End Sub

        Private Sub PaintDelta(ByVal pe As System.Windows.Forms.PaintEventArgs, ByVal index As Integer, ByVal aBackColor As Color, ByVal idChar As Char)
            ' Cells are placed row by row: with 10 columns, index 23 is column 3, row 2, drawn at
            ' (60, 40) before scrolling.
            Dim col As Integer = index Mod ItemsPerRow
            Dim row As Integer = index \ ItemsPerRow
            Dim x As Integer = col * deltaSize
            Dim y As Integer = row * deltaSize
            ' A 19-pixel rectangle outlined by DrawRectangle spans 20 pixels, so neighbouring
            ' cells touch without overlapping.
            Dim r As New Rectangle(0, 0, 19, 19)

            Dim visibleItems As Integer = itmCount \ ItemsPerRow
            ' AutoScrollPosition is zero or negative, so adding it moves cells up and left as the
            ' view scrolls.
            r.X = x + Me.AutoScrollPosition.X
            r.Y = y + Me.AutoScrollPosition.Y

            Dim gr As Graphics = pe.Graphics

            Using sb As New SolidBrush(aBackColor)
                gr.FillRectangle(sb, r)
            End Using

            gr.DrawRectangle(Pens.LightGray, r)

            Using sf As New StringFormat(StringFormatFlags.NoWrap)
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                gr.DrawString(idChar, Me.Font, Brushes.Black, r, sf)
            End Using
        End Sub

        Public Sub UpdateItemList()
            ' The Static flag is kept per instance; a nested call made while an update is running
            ' returns without doing anything.
            Static isUpdating As Boolean = False
            If Not isUpdating Then
                isUpdating = True
                If Me.myDocument IsNot Nothing Then
                    Dim deltaEntry As IBxBinaryDocumentMetaInfoDelta = myDocument.DeltaList.Next
                    ' Starting at 1 counts the sentinel, e.g. two real entries give 3 cells.
                    Dim i As Integer = 1

                    Do Until deltaEntry.IsSentinel
                        i += 1
                        deltaEntry = deltaEntry.Next
                    Loop

                    Me.itmCount = i

                    ' Height is the row count rounded up times the pitch: 21 cells at 20 per row
                    ' give 2 rows, 40 pixels.
                    Me.AutoScrollMinSize = New Size(ItemsPerRow * deltaSize, CInt(Math.Ceiling(CDbl(itmCount) / CDbl(ItemsPerRow)) * deltaSize))
                End If
                isUpdating = False
            End If
        End Sub

        Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
            MyBase.OnResize(e)
            ' One cell width is held back, e.g. a 205-pixel-wide control gets (205 - 20) \ 20 = 9
            ' columns.
            ItemsPerRow = Math.Max(1, (Me.Width - deltaSize) \ deltaSize)
            UpdateItemList()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)

            If Me.myDocument IsNot Nothing Then
                Dim deltaEntry As IBxBinaryDocumentMetaInfoDelta = Me.myDocument.DeltaList.Next
                Dim i As Integer = 0

                ' Each entry before the sentinel is drawn in turn. The sentinel is
                ' drawn as the last cell.
                Do Until deltaEntry.IsSentinel
                    PaintDelta(e, i, deltaEntry.Backcolor, deltaEntry.ID)
                    i += 1
                    deltaEntry = deltaEntry.Next
                Loop
                ' The sentinel takes the last cell, index itmCount - 1, matching the count in
                ' UpdateItemList.
                PaintDelta(e, i, deltaEntry.Backcolor, deltaEntry.ID)
            End If
        End Sub

    End Class
End Namespace
