' Defines the abstract caption builder that views use for their column headers, plus two concrete
' builders: one for the decimal editor and one for the delta view. Both label either each byte,
' when offsets are shown instead of addresses, or each word. Labels are shifted by the line
' indent, wrapped into range and printed in hexadecimal. The decimal builder trims its result,
' while the delta builder prefixes every label and keeps its padding.
Option Strict On
Option Explicit On
Imports System.Text

Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public MustInherit Class UICaptionFactory

        ''' <summary>
        ''' Returns the header text; the implementations read the owner's hex editor settings on
        ''' each call, so the caption follows the current layout.
        ''' </summary>
        Public MustOverride Function BuildCaption() As String

        Protected Sub New()
            MyBase.New()
        End Sub
    End Class

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class UIDecimalEditorDefaultCaptionFactory
        Inherits UICaptionFactory

        Dim DecimalEditor As UIDecimalEditor

        Public Overrides Function BuildCaption() As String
            Dim hexeditor = DecimalEditor.Hexeditor
            Dim sb As New StringBuilder

            If hexeditor.ShowOffsetInsteadOfAddresses Then
                For i = 0 To hexeditor.BytesPerLine - 1
                    ' A space opens each word group, so the labels of one word run together.
                    If i Mod hexeditor.BytesPerWord = 0 Then sb.Append(" "c)
                    ' And 255 keeps the label to one byte: i = 0 with indent 3 gives 253, shown as
                    ' FD.
                    Dim label As Integer = ((i - hexeditor.AbsolutLineIndent) And 255)
                    If hexeditor.ShowLeadingZeros Then
                        sb.Append(label.ToString("X2"))
                    Else
                        ' Without leading zeros, a single-digit label is right-aligned with a
                        ' space instead.
                        sb.Append(RSet(label.ToString("X"), 2))
                    End If
                Next
            Else
                Dim wordsPerLine As Integer = hexeditor.WordsPerLine
                sb.Append(" "c)
                For i = 0 To wordsPerLine - 1
                    ' This reduces to i - AbsolutLineIndent \ BytesPerWord, and negatives wrap into
                    ' 0..wordsPerLine-1.
                    Dim label As Integer = wordsPerLine - (wordsPerLine - (i - hexeditor.AbsolutLineIndent \ hexeditor.BytesPerWord))
                    If label < 0 Then
                        label = label Mod wordsPerLine
                        If (label < 0) Then label = label + wordsPerLine
                    End If
                    Dim hexsz As String
                    If hexeditor.ShowLeadingZeros Then
                        hexsz = label.ToString("X2")
                    Else
                        hexsz = RSet(label.ToString("X"), 2)
                    End If
                    ' Each word label is padded to CharsPerWord + 1 characters so it sits over its
                    ' cell.
                    sb.Append(LSet(hexsz, DecimalEditor.CharsPerWord + 1))
                Next
            End If
            ' Trim removes the leading space and the last cell's padding.
            Dim retval As String = Trim(sb.ToString)
            sb = Nothing
            Return retval
        End Function

        Public Sub New(ByVal owner As UIDecimalEditor)
            MyBase.New()
            If owner Is Nothing Then Throw New ArgumentNullException("owner")
            Me.DecimalEditor = owner
        End Sub
    End Class

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class UIDeltaEditorCaptionFactory
        Inherits UICaptionFactory

        Dim Owner As UIEditView
        ''' <summary>
        ''' Character placed in front of every label, such as Δ for the delta view.
        ''' </summary>
        Dim m_Prefix As Char

        Public Overrides Function BuildCaption() As String
            Dim sb As New StringBuilder
            Dim hexeditor = Owner.Hexeditor
            If hexeditor.ShowOffsetInsteadOfAddresses Then
                For i = 0 To hexeditor.BytesPerLine - 1
                    ' Each byte label carries the prefix and is right-aligned to CharsPerWord, so
                    ' one label fills one cell; the result is not trimmed.
                    sb.Append(RSet(m_Prefix & ((i - hexeditor.AbsolutLineIndent) And 255).ToString("X2"), Owner.CharsPerWord))
                Next
            Else
                Dim wordsPerLine As Integer = hexeditor.WordsPerLine
                For i = 0 To wordsPerLine - 1
                    ' \ binds tighter than -, so the indent is converted to words first. Example:
                    ' indent 4, bpw 2, 8 words, i=0 → -2 Mod 8 = -2, + 8 = 6, Mod 8 = 6.
                    sb.Append(RSet(m_Prefix & ((((i - hexeditor.AbsolutLineIndent \ hexeditor.BytesPerWord) Mod wordsPerLine) + wordsPerLine) Mod wordsPerLine).ToString("X2"), Owner.CharsPerWord))
                Next
            End If
            Dim retval As String = sb.ToString
            sb = Nothing
            Return retval
        End Function

        Public Sub New(ByVal owner As UIEditView, ByVal prefix As Char)
            MyBase.New()
            If owner Is Nothing Then Throw New ArgumentNullException("owner")
            Me.Owner = owner
            Me.m_Prefix = prefix
        End Sub
    End Class

End Namespace
