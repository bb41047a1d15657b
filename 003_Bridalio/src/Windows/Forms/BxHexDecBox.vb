' A TextBox that edits one Long value in decimal or hexadecimal. Every write to the value goes
' through the private mValue property, which clamps it to mMinValue..mMaxValue, rewrites Text, and
' raises ValueChangedByUser unless the write came through LongValue, IntValue or ByteValue. Typing
' runs through OnTextChanged into IsValid, which colors the background and adopts text that parses
' within range. Key release and the mouse wheel call GetValidNumber to snap bad text back to a
' valid value. NumberRange presets the bounds, and SetMinValue or SetMaxValue switch it to
' UserDefinedNumber.
Option Explicit On
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Namespace Windows.Forms
<ComVisible(True)> _
Public Class BxHexDecBox
    Inherits TextBox

#Region "private and public declarations"
    Public Enum NumberRangeEnum
        LongNumber
        IntegerNumber
        ByteNumber
        UnsignedLongNumber
        UnsignedIntegerNumber
        UnsignedByteNumber
        UserDefinedNumber
    End Enum

    Public Enum HexPreAndPostfixesEnum
        Prefix_0x
        Prefix_AndH
        Postfix_h
        None
    End Enum

    Public Enum ValidateResultsEnum
        Valid
        ToLow
        ToHigh
        Invalid
    End Enum

    Public Event ValueChangedByUser(sender As Object, e As EventArgs)

    ''' <summary>
    ''' The stored value. It is read directly but written only through mValue.
    ''' </summary>
    Private iValue As Long

    Private mDisplayMode As BxNumberBase = BxNumberBase.Decimal
    Private mPreferedHexPreOrPostfix As HexPreAndPostfixesEnum = HexPreAndPostfixesEnum.None

    Private mMinValue As Long = 0
    ''' <summary>
    ''' The default bounds are 0..Int32.MaxValue. Assigning NumberRange = IntegerNumber would lower
    ''' the minimum to Int32.MinValue.
    ''' </summary>
    Private mMaxValue As Long = Int32.MaxValue

    Private mNumberRange As NumberRangeEnum = NumberRangeEnum.IntegerNumber
    ''' <summary>
    ''' Captured at construction and restored whenever IsValid accepts the text after a red error
    ''' background.
    ''' </summary>
    Private mBackColor As Color = Me.BackColor
    ''' <summary>
    ''' Set only around writes from the public value properties, so those writes do not raise
    ''' ValueChangedByUser.
    ''' </summary>
    Private mValueChangeFromExtern As Boolean

#End Region

#Region "NumberRange properties"

    Public Property DisplayMode() As BxNumberBase
        Get
            Return mDisplayMode
        End Get
        Set(ByVal value As BxNumberBase)
            If value <> mDisplayMode Then
                mDisplayMode = value
                UpdateText()
            End If
        End Set
    End Property

    Public Property PreferedHexPreOrPostfix() As HexPreAndPostfixesEnum
        Get
            Return mPreferedHexPreOrPostfix
        End Get
        Set(value As HexPreAndPostfixesEnum)
            ' The text is not refreshed here. A new affix shows at the next UpdateText.
            mPreferedHexPreOrPostfix = value
        End Set
    End Property

    Public Property NumberRange() As NumberRangeEnum
        Get
            Return mNumberRange
        End Get
        Set(ByVal value As NumberRangeEnum)
            ' The current value is not re-clamped here. The new bounds take effect at the next
            ' write through mValue.
            Select Case value
                Case NumberRangeEnum.LongNumber
                    mMinValue = Int64.MinValue
                    mMaxValue = Int64.MaxValue
                Case NumberRangeEnum.IntegerNumber
                    mMinValue = Int32.MinValue
                    mMaxValue = Int32.MaxValue
                Case NumberRangeEnum.ByteNumber
                    mMinValue = 0
                    mMaxValue = 255
                Case NumberRangeEnum.UnsignedLongNumber
                    mMinValue = 0
                    mMaxValue = Int64.MaxValue
                Case NumberRangeEnum.UnsignedIntegerNumber
                    mMinValue = 0
                    mMaxValue = Int32.MaxValue
                    ' The arithmetic is done in Long, so 2147483647 * 2 + 1 gives 4294967295
                    ' without overflowing Int32.
                    mMaxValue = mMaxValue * 2 + 1
                Case NumberRangeEnum.UnsignedByteNumber
                    mMinValue = 0
                    mMaxValue = 255
            End Select

            mNumberRange = value
        End Set
    End Property

    Public Sub SetMinValue(value As Long)
        mMinValue = value
        mNumberRange = NumberRangeEnum.UserDefinedNumber
    End Sub

    Public Sub SetMaxValue(value As Long)
        mMaxValue = value
        mNumberRange = NumberRangeEnum.UserDefinedNumber
    End Sub


#End Region

#Region "Value Properties"

    Public Property LongValue() As Long
        Get
            Return mValue
        End Get
        Set(ByVal Value As Long)
            mValueChangeFromExtern = True
            mValue = Value
            mValueChangeFromExtern = False
        End Set
    End Property

    Public Property IntValue() As Int32
        Get
            ' Clamps to Int32 before converting, so CInt cannot overflow. For example, 5000000000
            ' reads as 2147483647.
            Return CInt(Math.Max(Math.Min(mValue, Int32.MaxValue), Int32.MinValue))
        End Get
        Set(ByVal Value As Int32)
            mValueChangeFromExtern = True
            mValue = Value
            mValueChangeFromExtern = False
        End Set
    End Property


    Public Property ByteValue() As Byte
        Get
            Return CByte(Math.Max(Math.Min(mValue, Byte.MaxValue), Byte.MinValue))
        End Get
        Set(ByVal Value As Byte)
            mValueChangeFromExtern = True
            mValue = Value
            mValueChangeFromExtern = False
        End Set
    End Property

#End Region

    Private Property mValue() As Long
        Get
            Return iValue
        End Get
        Set(ByVal Value As Long)
            ' The comparison uses the unclamped value. With a maximum of 255 and a stored 255,
            ' writing 300 still clamps to 255 and runs UpdateText, which turns the typed text back
            ' into "255".
            If iValue <> Value Then

                iValue = Math.Max(Math.Min(Value, mMaxValue), mMinValue)
                UpdateText()

                If Not mValueChangeFromExtern Then
                    RaiseValueChangedByUser()
                End If
            End If
        End Set
    End Property

    Private Sub UpdateText()

        ' Assigning Text moves the caret, so the caret and selection are saved here and restored
        ' after the rewrite.
        Dim lastCursorPos As Integer = SelectionStart
        Dim lastSelectionLen As Integer = SelectionLength


        Select Case DisplayMode
            Case BxNumberBase.Decimal
                Text = iValue.ToString
            Case BxNumberBase.Hexadecimal

                Dim hexNumber As String
                hexNumber = Formating.ConvertToHex(iValue, 1, False)

                ' None adds no affix, so the text is the bare digits from ConvertToHex.
                Select Case mPreferedHexPreOrPostfix
                    Case HexPreAndPostfixesEnum.Postfix_h : hexNumber += "h"
                    Case HexPreAndPostfixesEnum.Prefix_0x : hexNumber = "0x" + hexNumber
                    Case HexPreAndPostfixesEnum.Prefix_AndH : hexNumber = "&H" + hexNumber
                End Select

                Text = hexNumber
        End Select

        SelectionStart = lastCursorPos
        SelectionLength = lastSelectionLen
    End Sub

#Region "overriden methods"

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim pattern As String = ""

        ' Control characters such as Backspace pass through unfiltered.
        If Not Char.IsControl(e.KeyChar) Then

            ' x and h stay lowercase, while every other letter is uppercased. The suffix rewrite
            ' in OnTextChanged removes only a lowercase h.
            If e.KeyChar <> "x" And e.KeyChar <> "h" Then
                e.KeyChar = Char.ToUpper(e.KeyChar)
            End If

            Select Case DisplayMode
                Case BxNumberBase.Decimal : pattern = "^-?[\d]*$"
                Case BxNumberBase.Hexadecimal : pattern = "^-?[\da-fA-FxXhH&]*$"
            End Select

            ' The pattern is checked against the single typed character. In decimal mode, "A"
            ' fails and is replaced by Chr(0), so nothing is inserted.
            If System.Text.RegularExpressions.Regex.Match(e.KeyChar, pattern).Success = False Then
                e.KeyChar = Chr(0)
            End If

        End If

        MyBase.OnKeyPress(e)

    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        ' KeyData includes modifiers, so Shift+Up and similar combinations fall through to the
        ' default handling. Up and PageUp step the value down by 1 and 256, and Down and PageDown
        ' step it up.
        Select Case e.KeyData
            Case Keys.Up
                StepValue(-1)
                e.Handled = True
            Case Keys.Down
                StepValue(1)
                e.Handled = True
            Case Keys.PageUp
                StepValue(-256)
                e.Handled = True
            Case Keys.PageDown
                StepValue(256)
                e.Handled = True
        End Select


        MyBase.OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' Moves the value by delta, held within mMinValue..mMaxValue. The sum is taken in Decimal so
    ''' that a step past the ends of Long cannot overflow.
    ''' </summary>
    Private Sub StepValue(ByVal delta As Integer)
        mValue = CLng(Math.Max(Math.Min(CDec(mValue) + delta, mMaxValue), mMinValue))
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Runs after every key release, so invalid or out-of-range text is replaced at once. With
        ' the ByteNumber range, "300" becomes "255".
        GetValidNumber(True)

        MyBase.OnKeyUp(e)
    End Sub


    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseWheel(e)

        ' One wheel notch reports a Delta of 120. Rolling forward subtracts 1, the same direction
        ' as the Up key.
        mValue -= Int(e.Delta / 120)

        GetValidNumber(True)

    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)

        Dim lastCursorPos As Integer = SelectionStart
        Dim lastSelectionLen As Integer = SelectionLength

        If Text.ToUpper.Contains("0X") = True Then
            ' Moves any 0x to the front. For example, "10x5" loses its "0x" and becomes "0x15".
            Text = "0x" + System.Text.RegularExpressions.Regex.Replace(Text, "0x", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        End If

        If Text.ToUpper.Contains("&H") = True Then
            Text = "&H" + System.Text.RegularExpressions.Regex.Replace(Text, "&H", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        End If

        ' &H is removed before this check so its H does not count. Any lowercase h is then moved
        ' to the end, so "1hF" becomes "1Fh".
        If Text.ToUpper.Replace("&H", "").Contains("H") = True Then
            Text = Text.Replace("h", "") + "h"
            ' A caret that was at the end is placed before the suffix.
            If lastCursorPos = Text.Length Then lastCursorPos -= 1
        End If


        SelectionStart = lastCursorPos
        SelectionLength = lastSelectionLen

        ' Called for its side effects: valid text becomes the stored value, which can raise
        ' ValueChangedByUser.
        IsValid()

        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnValidating(e)

    End Sub

#End Region

    ''' <summary>
    ''' Returns the value the text stands for: 0 for unparseable text, and mMaxValue or mMinValue
    ''' for text out of range. With MakeHexDecBoxValid set, that fallback is written back and shown.
    ''' </summary>
    Private Function GetValidNumber(MakeHexDecBoxValid As Boolean) As Long

        Dim valid As ValidateResultsEnum = IsValid()
        Dim validNumber As Long

        Select Case valid
            ' 0 is still clamped by mValue, so with a minimum of 10, invalid text becomes 10.
            Case ValidateResultsEnum.Invalid : validNumber = 0
            Case ValidateResultsEnum.ToHigh : validNumber = mMaxValue
            Case ValidateResultsEnum.ToLow : validNumber = mMinValue


            Case ValidateResultsEnum.Valid
                Select Case DisplayMode
                    Case BxNumberBase.Decimal : validNumber = CLng(Number.BxValPlus(Text.Trim))
                    Case BxNumberBase.Hexadecimal : validNumber = Formating.ConvertToLongDecimal(Text)
                End Select

        End Select

        ' Valid text was already adopted by IsValid, so only the fallback cases write back.
        If valid <> ValidateResultsEnum.Valid And MakeHexDecBoxValid Then
            mValue = validNumber
            UpdateText()
        End If

        Return validNumber
    End Function

    ''' <summary>
    ''' Parses Text in the current base, sets the background to red or back to its original color,
    ''' and adopts a valid parse as the value. The range is checked before the digit test, so an
    ''' unparseable text whose parse lands out of range reports ToLow or ToHigh rather than Invalid.
    ''' </summary>
    Public Function IsValid() As ValidateResultsEnum

        Dim valueIsDigit As Boolean
        Dim parsedValue As Long

        Select Case DisplayMode
            Case BxNumberBase.Decimal
                valueIsDigit = Number.IsNumeric(Text, False)
                parsedValue = CLng(Number.BxValPlus(Text.Trim))
            Case BxNumberBase.Hexadecimal
                valueIsDigit = Number.IsHexadecimal(Text, True, True)
                parsedValue = Formating.ConvertToLongDecimal(Text)
        End Select

        ' Empty text counts as a valid 0. With a minimum of 5 it reports ToLow, and the next key
        ' release fills in 5.
        If Text = "" Then valueIsDigit = True : parsedValue = 0



        Dim res As ValidateResultsEnum

        If parsedValue < mMinValue Then
            Me.BackColor = Color.Red
            res = ValidateResultsEnum.ToLow
        ElseIf parsedValue > mMaxValue Then
            Me.BackColor = Color.Red
            res = ValidateResultsEnum.ToHigh
        ElseIf valueIsDigit = False Then
            Me.BackColor = Color.Red
            res = ValidateResultsEnum.Invalid
        ElseIf valueIsDigit = True Then
            Me.BackColor = mBackColor
            mValue = parsedValue
            res = ValidateResultsEnum.Valid
        End If

        Return res
    End Function


    ''' <summary>
    ''' After the event, focus moves to the parent and then back to this box, but only when a parent
    ''' exists.
    ''' </summary>
    Private Sub RaiseValueChangedByUser()
        RaiseEvent ValueChangedByUser(Me, EventArgs.Empty)

        If Parent IsNot Nothing Then
            Parent.Focus()
            Focus()
        End If
    End Sub
End Class
End Namespace
