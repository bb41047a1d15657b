' Holds an integer of 1, 8, 16 or 32 bits in a grid cell and shows it in binary, decimal or
' hexadecimal. Value is the stored state. Each layout pass turns it into a display string with
' GetPrintableBinString and writes that string into Text. Text typed by the user goes through
' OnTextChanged, is clamped by GetInBoundValue and is stored back into Value. In binary display,
' or at one-bit length, a double-click flips the bit under the pointer instead of opening the
' editor. Each Value change redraws the cell, raises ValueChanged unless SetValueSilent is
' running, and notifies the grid.
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.ComponentModel
Imports Bridalio.[Shared].BxTypes
Imports System.Text.RegularExpressions

Namespace Windows.Forms.Cells
<ComVisible(True)>
Public Class FastIntegerCell
    Inherits FastTextCell

    Private Shared MonoFont As New Font("Courier New", 9.0F, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' These hex format strings are Shared, so changing one affects every FastIntegerCell; with
    ''' "X2", for example, a one-byte 10 prints as "0AH" instead of "AH".
    ''' </summary>
    Public Shared Uint8HexFormat As String = "X"
    Public Shared Uint16HexFormat As String = "X"
    Public Shared Uint32HexFormat As String = "X"

    ''' <summary>
    ''' Builds the display string, and negatives give "???". Binary prints exactly wordLength bits,
    ''' top bit first: 5 at one byte gives "0000 0101", and at Bit length only bit 0 appears. Hex at
    ''' byte lengths appends "H", so 255 gives "FFH".
    ''' </summary>
    Public Shared Function GetPrintableBinString(value As Int32, wordLength As WordDataLength, base As BxNumberBase) As String
        Dim mPrintString As String = "0"
        If (value < 0) Then
            Return "???"
        End If
        Select Case base
            Case BxNumberBase.Binary
                Dim sb As New System.Text.StringBuilder

                Dim j As Int32 = CType(wordLength, Int32) - 1
                While j >= 0
                    ' A space goes before bit j when j+1 is a multiple of four, except for the top
                    ' bit, so the groups of four are counted from the least significant end.
                    If (j + 1) <> CType(wordLength, Int32) AndAlso (((j + 1) Mod 4) = 0) Then
                        sb.Append(" ")
                    End If
                    sb.Append((value >> j) And 1)
                    j -= 1
                End While

                mPrintString = sb.ToString()

            Case BxNumberBase.Decimal
                If (wordLength = WordDataLength.Bit) Then
                    mPrintString = Math.Abs(value).ToString()
                Else
                    mPrintString = value.ToString()
                End If
            Case BxNumberBase.Hexadecimal
                Select Case wordLength
                    Case WordDataLength.Bit
                        mPrintString = Math.Abs(value).ToString("X1")
                    Case WordDataLength.OneByte
                        mPrintString = Math.Abs(value).ToString(FastIntegerCell.Uint8HexFormat) & "H"
                    Case WordDataLength.TwoByte
                        mPrintString = Math.Abs(value).ToString(FastIntegerCell.Uint16HexFormat) & "H"
                    Case WordDataLength.FourByte
                        mPrintString = Math.Abs(value).ToString(FastIntegerCell.Uint32HexFormat) & "H"
                End Select
        End Select
        Return mPrintString
    End Function

    Public Event ValueChanged As EventHandler(Of FastBinCellValueChangedEventArgs)

    Public Enum WordDataLength
        Bit = 1
        OneByte = 8
        TwoByte = 16
        FourByte = 32
    End Enum

    Private mWordLength As WordDataLength = WordDataLength.OneByte
    Private mValue As Int32 = 0
    ''' <summary>
    ''' Holds the last string built by LayoutCore; GetCharIndexAtPoint measures this string, so it
    ''' has to match what is on screen.
    ''' </summary>
    Private mPrintString As String = "0"
    ''' <summary>
    ''' Set only while SetValueSilent runs; it suppresses ValueChanged but not the redraw or the
    ''' grid's cell-changed notification.
    ''' </summary>
    Private mLockValeChangedEvents As Boolean
    Private mBase As BxNumberBase

    <Category("Appearence")>
    Public Property Base As BxNumberBase
        Set
            If value <> Me.mBase Then
                Me.mBase = value
                Me.Draw()
            End If
        End Set
        Get
            Return Me.mBase
        End Get
    End Property

    Public Sub SetValueSilent(value As Int32)
        mLockValeChangedEvents = True
        Me.Value = value
        mLockValeChangedEvents = False
    End Sub

    <Category("Appearence")>
    Public Property WordLength As WordDataLength
        <DebuggerStepThrough>
        Get
            Return Me.mWordLength
        End Get
        <DebuggerStepThrough>
        Set(value As WordDataLength)
            ' There is no equality check, so every assignment redraws, and the current Value is
            ' not re-clamped to the new length.
            mWordLength = value
            Draw()
        End Set
    End Property

    <Category("Data")>
    Public Property Value As Int32
        <DebuggerStepThrough>
        Get
            Return mValue
        End Get
        Set(value As Int32)
            If value <> mValue Then
                mValue = value
                OnValueChanged(New FastBinCellValueChangedEventArgs(Me, value))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the bit number under a point in the binary layout, or -1. The ranges skip positions
    ''' 4, 9, 14 and so on, which hold the group spaces, so range i is the i-th digit from the left.
    ''' The leftmost digit is the top bit, so the bit is WordLength - i - 1: at one byte, string
    ''' position 5 is range 4, which gives bit 3.
    ''' </summary>
    Public Function GetCharIndexAtPoint(location As Point) As Int32
        Dim printRanges As System.Drawing.CharacterRange()
        Using g As Graphics = Grid.CreateGraphics()

            Select Case Me.WordLength
                Case WordDataLength.Bit
                    printRanges = New CharacterRange() {New CharacterRange(0, 1)}
                Case WordDataLength.OneByte
                    printRanges = New CharacterRange() {New CharacterRange(0, 1), New CharacterRange(1,
                            1), New CharacterRange(2, 1), New CharacterRange(3, 1), New CharacterRange(5, 1), New CharacterRange(6, 1), New CharacterRange(7,
                            1), New CharacterRange(8, 1)}
                Case WordDataLength.TwoByte
                    printRanges = New CharacterRange() {New CharacterRange(0, 1), New CharacterRange(1,
                            1), New CharacterRange(2, 1), New CharacterRange(3, 1), New CharacterRange(5, 1), New CharacterRange(6, 1), New CharacterRange(7,
                            1), New CharacterRange(8, 1), New CharacterRange(10, 1), New CharacterRange(11,
                            1), New CharacterRange(12, 1), New CharacterRange(13, 1), New CharacterRange(15, 1), New CharacterRange(16, 1), New CharacterRange(17,
                            1), New CharacterRange(18, 1)}
                ' GDI+ accepts at most 32 measurable character ranges, so this four-byte array
                ' sits exactly at that limit.
                Case WordDataLength.FourByte
                    printRanges = New CharacterRange() {New CharacterRange(0, 1), New CharacterRange(1,
                            1), New CharacterRange(2, 1), New CharacterRange(3, 1), New CharacterRange(5, 1), New CharacterRange(6, 1), New CharacterRange(7,
                            1), New CharacterRange(8, 1), New CharacterRange(10, 1), New CharacterRange(11,
                            1), New CharacterRange(12, 1), New CharacterRange(13, 1), New CharacterRange(15, 1), New CharacterRange(16, 1), New CharacterRange(17,
                            1), New CharacterRange(18, 1), New CharacterRange(20, 1), New CharacterRange(21,
                            1), New CharacterRange(22, 1), New CharacterRange(23, 1), New CharacterRange(25, 1), New CharacterRange(26, 1), New CharacterRange(27,
                            1), New CharacterRange(28, 1), New CharacterRange(30, 1), New CharacterRange(31,
                            1), New CharacterRange(32, 1), New CharacterRange(33, 1), New CharacterRange(35, 1), New CharacterRange(36, 1), New CharacterRange(37,
                            1), New CharacterRange(38, 1)}
                Case Else
                    Return -1
            End Select

            Dim format As New StringFormat(StringFormatFlags.NoWrap)
            format.LineAlignment = StringAlignment.Center
            format.SetMeasurableCharacterRanges(printRanges)
            Dim stringRegions As Region() = g.MeasureCharacterRanges(Me.mPrintString, Grid.Font, TextBounds,
                    format)
            For i As Int32 = 0 To stringRegions.Length - 1
                Dim regionBounds As RectangleF = stringRegions(i).GetBounds(g)
                If regionBounds.Contains(location) Then
                    Return CInt(Me.WordLength) - i - 1
                End If
            Next
        End Using
        Return -1
    End Function

    Public Sub New()
        Me.New(WordDataLength.OneByte)
    End Sub 'New

    Public Sub New(wordlength As WordDataLength)
        MyBase.New()
        Me.WordLength = wordlength
        Draw()
    End Sub 'New

    ''' <summary>
    ''' Value is assigned after Text, so the clone's value does not depend on how Text was parsed
    ''' and clamped while WordLength still had its default one-byte setting.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim cell As New FastIntegerCell()
        cell.ImageIndex = Me.ImageIndex
        cell.Base = Me.Base
        cell.Readonly = Me.Readonly
        cell.Text = Me.Text
        cell.Value = Me.Value
        cell.WordLength = Me.WordLength
        Return cell
    End Function

    ''' <summary>
    ''' Writing the rebuilt string into Text sends it back through OnTextChanged, so in decimal or
    ''' hex a Value outside the range of the word length is clamped here; for example, 300 at one
    ''' byte becomes 255.
    ''' </summary>
    Protected Overrides Sub LayoutCore(g As Graphics, bounds As Rectangle)
        MyBase.LayoutCore(g, bounds)
        mPrintString = GetPrintableBinString(Value, Me.WordLength, Me.Base)
        Me.Text = mPrintString
    End Sub

    ''' <summary>
    ''' Flips the clicked bit with XOR, so clicking bit 3 of the value 5 gives 13. The grid is told
    ''' that editing finished even when the click hit a space or missed every digit. All other cases
    ''' start the grid's text editor timer instead.
    ''' </summary>
    Friend Overrides Sub OnMouseDoubleClick(e As CellMouseEventargs)
        If [ReadOnly] Then
            Return
        End If
        If WordLength = WordDataLength.Bit OrElse Base = BxNumberBase.Binary Then
            Dim i = GetCharIndexAtPoint(e.MouseInfo.Location)
            If i <> -1 Then
                Value = (1 << i) Xor Value
            End If
            MyBase.Grid.OnCellEditFinished(New CellTextEventArgs(Me, Me.Text))
        Else
            MyBase.Grid.OnStartTextEditorTimer(Me)
        End If
    End Sub

    Protected Overridable Sub OnValueChanged(e As FastBinCellValueChangedEventArgs)
        Draw()
        If Not mLockValeChangedEvents Then
            RaiseEvent ValueChanged(Me, e)
        End If
        MyBase.RaiseCellValueChangedEvent()
    End Sub

    ''' <summary>
    ''' Decimal text is read with Int32.TryParse. Hex text is accepted as plain digits or as digits
    ''' with a trailing H or h, and a number too large for Int32 becomes Int32.MaxValue before
    ''' clamping. Text that cannot be parsed only triggers a redraw, and binary text is never
    ''' parsed, so the next layout rewrites Text from Value.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(e As EventArgs)
        Dim v As Int32 = mValue
        Select Case Me.Base
            Case BxNumberBase.Decimal
                If Int32.TryParse(Me.Text, v) Then
                    Me.Value = Me.GetInBoundValue(v)
                Else
                    Draw()
                End If
            Case BxNumberBase.Hexadecimal
                If Regex.IsMatch(Text, "^[0-9A-Fa-f]+$") Then
                    If Not Int32.TryParse(Me.Text, Globalization.NumberStyles.HexNumber, Nothing, v) Then v = Int32.MaxValue
                    Me.Value = Me.GetInBoundValue(v)
                ElseIf Regex.IsMatch(Text, "^[0-9A-Fa-f]+[hH]$") Then
                    If Not Int32.TryParse(Me.Text.Substring(0, Me.Text.Length - 1),
                            Globalization.NumberStyles.HexNumber, Nothing, v) Then v = Int32.MaxValue
                    Me.Value = Me.GetInBoundValue(v)
                Else
                    Draw()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Clamps the value to the range from 0 to the word's maximum, and Bit length keeps the initial
    ''' maximum of 1. Four bytes is capped at Int32.MaxValue. For example, 511 at one byte gives
    ''' 255, and -3 gives 0.
    ''' </summary>
    Private Function GetInBoundValue(value As Int32) As Int32
        Dim max As Int64 = 1
        If WordLength = WordDataLength.OneByte Then
            max = 255
        ElseIf WordLength = WordDataLength.TwoByte Then
            max = 65535
        ElseIf WordLength = WordDataLength.FourByte Then
            max = Int32.MaxValue
        End If
        Return Math.Max(0, Math.Min(value, CType(max, Int32)))
    End Function

End Class
End Namespace
