' Draws a ball-grid-array chip as a grid of pin cells, each with an editable mode text, plus
' lettered column headers, numbered row headers and an info line below the grid. Setup builds
' every item from HorizontalPinCount and VerticalPinCount, and it runs again whenever either count
' changes. Mouse moves over the host highlight the row and column under the pointer and show that
' pin's number. Pin modes exist only as pin texts, converted to and from IDs through the BxPinMode
' singleton, and any text change marks the chip Modified.
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Runtime.InteropServices


Namespace Windows.Forms
<ComVisible(True)> _
Public Class BxBGAChip
    Inherits BxChip

    Private WithEvents myInfoText As BxUIText
    Private myPins As New List(Of BxBgaPin)
    Private myColumnHeader As New List(Of BxBGAHeader)
    Private myRowHeader As New List(Of BxBGAHeader)
    Private myDefaultPinColor As System.Drawing.Color

    ''' <summary>
    ''' Alternating header text colors, indexed by a parity value of 0 or 1.
    ''' </summary>
    Private PinColor() As System.Drawing.Color = {Color.Black, Color.Green}

    ''' <summary>
    ''' Pixel size of one pin cell; the grid size, the hover hit math and each pin's own layout all
    ''' derive from these two constants.
    ''' </summary>
    Public Const CellWidth As Integer = 80
    Public Const CellHeight As Integer = 30

    Friend ReadOnly Property Pins() As List(Of BxBgaPin)
        Get
            Return myPins
        End Get
    End Property

    Public Overrides ReadOnly Property PinCount() As Integer
        Get
            Return HorizontalPinCount * VerticalPinCount
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the whole layout. The pin list only grows, so pins created earlier keep their text
    ''' when the counts change, and each pin is subscribed to TextChanged once, when it is created.
    ''' </summary>
    Private Sub Setup()
        Dim pinCount As Integer = Me.PinCount
        Do While myPins.Count < pinCount

            Dim pin As New BxBgaPin(Me, Host, Point.Empty)
            ' The background of a freshly made pin is kept so that cells on odd rows in odd
            ' columns can be set back to it.
            myDefaultPinColor = pin.Backcolor
            myPins.Add(pin)
            AddHandler pin.TextChanged, AddressOf OnPinTextChanged

        Loop
        ' Items and both header lists are emptied before anything is re-added, so running Setup
        ' again does not duplicate headers or cells.
        Me.Items.Clear()
        myColumnHeader.Clear()
        myRowHeader.Clear()

        Dim horzN As Integer = Me.HorizontalPinCount
        Dim vertN As Integer = Me.VerticalPinCount

        Me.SetSize(New Size(horzN * CellWidth, vertN * CellHeight))

        Dim rect As Rectangle = New Rectangle(Origin, New Size(CellWidth, CellHeight))
        rect.X -= rect.Width


        Dim cellBounds As Rectangle
        ' Column headers sit one cell height above the origin and are lettered from Chr(65), so
        ' column 1 is "A"; odd columns get Green and even columns Black.
        For xi As Integer = 1 To horzN
            cellBounds.X = Origin.X + (xi - 1) * CellWidth
            cellBounds.Y = Origin.Y - CellHeight
            cellBounds.Width = CellWidth
            cellBounds.Height = CellHeight

            Dim header As New BxBGAHeader(Host, Chr(64 + xi), cellBounds)
            header.Alignment = ContentAlignment.BottomCenter
            header.ForeColor = PinColor(xi Mod 2)

            Me.Items.Add(header)
            myColumnHeader.Add(header)

            For yi As Integer = 1 To vertN
                ' Row headers are made only during the first column's pass, one per row, in a
                ' strip CellHeight wide to the left of the origin; the top row gets the label
                ' vertN and the bottom row 1.
                If xi = 1 Then
                    cellBounds.X = Origin.X - CellHeight
                    cellBounds.Y = Origin.Y + (yi - 1) * CellHeight
                    cellBounds.Width = CellHeight
                    cellBounds.Height = 31

                    header = New BxBGAHeader(Host, CStr(vertN - (yi - 1)), cellBounds)
                    header.Alignment = ContentAlignment.MiddleRight
                    header.ForeColor = PinColor((yi + 1) Mod 2)

                    Me.Items.Add(header)
                    myRowHeader.Add(header)
                End If

                cellBounds.X = Origin.X + (xi - 1) * CellWidth
                cellBounds.Y = Origin.Y + (yi - 1) * CellHeight
                cellBounds.Width = CellWidth
                cellBounds.Height = CellHeight

                Dim xOdd As Boolean = xi Mod 2 = 0
                Dim yOdd As Boolean = yi Mod 2 = 0

                ' CalcPinNumber is 1-based, so one is subtracted to get the list index.
                Dim index As Integer = Me.CalcPinNumber(xi, yi) - 1
                Dim pin As BxBgaPin = myPins(index)
                pin.Origin = cellBounds.Location
                ' Even rows take precedence and get the stronger shade; on odd rows only even
                ' columns get the paler one. For example, xi=2, yi=3 gives the paler shade and
                ' xi=3, yi=2 the stronger.
                If yOdd Then
                    pin.Backcolor = Color.FromArgb(255, 233, 180)
                ElseIf xOdd Then
                    pin.Backcolor = Color.FromArgb(254, 247, 230)
                Else
                    pin.Backcolor = myDefaultPinColor
                End If

                Me.Items.Add(pin)

            Next
        Next

        ' The gray outline covers the whole grid; the info text sits one pixel below it, full
        ' width and 20 pixels tall.
        Me.Items.AddRect(Me.Origin, Me.Size).ForeColor = System.Drawing.Color.FromArgb(128, 128, 128)
        myInfoText = Me.Items.AddText(New Rectangle(Origin.X, Origin.Y + Me.Size.Height + 1, Me.Size.Width + 1, 20), "Info:")
        myInfoText.Alignment = ContentAlignment.MiddleCenter
        myInfoText.CustomPaint = True
    End Sub


    ''' <summary>
    ''' Static cnum holds the last number shown for this chip, so repeated moves over the same cell
    ''' do nothing. Zero or a negative number shows "...", and only the info text's bounds are
    ''' repainted.
    ''' </summary>
    Private Sub ShowPinNumber(ByVal num As Integer)
        Static cnum As Integer = -1
        If cnum <> num Then
            Dim text As String = "..."
            If num > 0 Then
                text = "Pin: " & CStr(num)
            End If


            If myInfoText.Text <> text Then
                myInfoText.Text = text
                Host.Invalidate(myInfoText.Bounds)
            End If

            cnum = num
        End If

    End Sub

    ''' <summary>
    ''' Hover tracking runs only while the host holds no child controls. Static col and row remember
    ''' the highlighted header indexes between calls, with -1 meaning none.
    ''' </summary>
    Protected Overrides Sub OnHost_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnHost_MouseMove(sender, e)
        Static col As Integer = -1
        Static row As Integer = -1

        If Host.ControlCount <= 0 Then


            ' All row headers are cleared on every move; the current row is set hot again below.
            For y As Integer = 0 To myRowHeader.Count - 1
                myRowHeader(y).IsHot = False
            Next


            If Me.Bounds.Contains(e.Location) Then

                Dim location As Point = e.Location
                location.Offset(-Origin.X, -Origin.Y)

                ' Example with VerticalPinCount 4: a point offset (170, 65) from the origin gives
                ' xIndex 2 and yIndex 2.
                Dim xIndex As Integer = Math.Max(location.X \ CellWidth, 0)
                Dim yIndex As Integer = Math.Max(location.Y \ CellHeight, 0)

                If xIndex <> col Then
                    If col >= 0 AndAlso myColumnHeader.Count > col Then
                        myColumnHeader(col).IsHot = False
                    End If
                    col = xIndex
                    If myColumnHeader.Count > xIndex Then
                        myColumnHeader(xIndex).IsHot = True
                    End If
                End If

                If myRowHeader.Count > yIndex Then
                    If row >= 0 AndAlso myRowHeader.Count > row Then
                        myRowHeader(row).IsHot = False
                    End If
                    row = yIndex
                    myRowHeader(yIndex).IsHot = True
                End If


                ' Uses the same numbering as CalcPinNumber with zero-based indexes: for xIndex 2,
                ' yIndex 2 and four rows this is 2*4+4-2 = 10, which matches CalcPinNumber(3, 3).
                ShowPinNumber(xIndex * VerticalPinCount + VerticalPinCount - yIndex)


            Else

                ' Leaving the chip clears both highlights, resets the remembered indexes and shows
                ' "...".
                If row >= 0 AndAlso myRowHeader.Count > row Then
                    myRowHeader(row).IsHot = False
                End If
                row = -1

                If col >= 0 AndAlso myColumnHeader.Count > col Then
                    myColumnHeader(col).IsHot = False
                End If
                col = -1

                ShowPinNumber(-1)

            End If
        End If


    End Sub

    ''' <summary>
    ''' Both counts are set before Setup runs, because Setup sizes the pin list and the layout from
    ''' them.
    ''' </summary>
    Public Sub New(ByVal host As IBxUIHost, ByVal origin As Point, ByVal xPins As Integer, ByVal ypins As Integer)
        MyBase.New(host, origin, 20)
        Me.HorizontalPinCount = xPins
        Me.VerticalPinCount = ypins
        Me.Setup()
    End Sub

    ''' <summary>
    ''' pinNumber is 1-based; the mode ID is stored as its name in the pin text.
    ''' </summary>
    Public Overrides Sub SetPinMode(ByVal pinNumber As Integer, ByVal pinModeID As Integer)
        Me.myPins(pinNumber - 1).Text = BxPinMode.GetInstance().GetName(pinModeID)
    End Sub

    ''' <summary>
    ''' Element i-1 of the result holds the mode of pin i.
    ''' </summary>
    Public Overrides Function GetPinModes() As Integer()
        Dim pinModes As New List(Of Integer)
        For i As Integer = 1 To PinCount
            pinModes.Add(GetMode(i))
        Next
        Return pinModes.ToArray()
    End Function

    ''' <summary>
    ''' Reads the pin text back into an ID, the reverse of SetPinMode.
    ''' </summary>
    Public Overrides Function GetMode(ByVal pinNumber As Integer) As Integer
        Return BxPinMode.GetInstance().GetID(myPins(pinNumber - 1).Text)
    End Function

    ''' <summary>
    ''' Numbers pins from bottom to top within a column, then column by column. With four rows,
    ''' (1,1) is 4, (1,4) is 1 and (2,4) is 5.
    ''' </summary>
    Protected Overridable Function CalcPinNumber(ByVal xIndex As Integer, ByVal yIndex As Integer) As Integer
        Return VerticalPinCount - (yIndex - 1) + (xIndex - 1) * VerticalPinCount
    End Function

    Protected Overrides Sub OnHorizontalPinCountChanged()
        MyBase.OnHorizontalPinCountChanged()
        Setup()
    End Sub

    Protected Overrides Sub OnVerticalPinCountChanged()
        MyBase.OnVerticalPinCountChanged()
        Setup()
    End Sub


    Private Sub OnPinTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Modified = True
    End Sub

    ''' <summary>
    ''' Moves each text to the next higher pin and wraps the last one to pin 1, so texts a, b, c
    ''' become c, a, b. Each assignment can raise TextChanged and so mark the chip Modified.
    ''' </summary>
    Public Overrides Sub RotatePinsLeft()
        Dim text As String = myPins(Me.PinCount - 1).Text
        For i As Integer = Me.PinCount - 1 To 1 Step -1
            myPins(i).Text = myPins(i - 1).Text
        Next
        myPins(0).Text = text
        Host.Invalidate()
    End Sub

    ''' <summary>
    ''' Moves each text to the next lower pin and wraps pin 1 to the last, so texts a, b, c become
    ''' b, c, a.
    ''' </summary>
    Public Overrides Sub RotatePinsRight()
        Dim text As String = myPins(0).Text
        For i As Integer = 0 To PinCount - 2
            myPins(i).Text = myPins(i + 1).Text
        Next
        myPins(Me.PinCount - 1).Text = text
        Host.Invalidate()
    End Sub

    ''' <summary>
    ''' Paints a header-style background over the clip area, then draws the info text itself, since
    ''' custom painting is on.
    ''' </summary>
    Private Sub myInfoText_OnPaintBackground(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles myInfoText.OnCustomPaintBackground
        VistaRenderer.GetRenderer().PaintHeaderBackground(e, e.ClipRectangle, BxState.Normal, BxBorder.All, System.Windows.Forms.Orientation.Horizontal)
        myInfoText.PaintZeroBased(e.Graphics)
    End Sub

End Class
End Namespace
