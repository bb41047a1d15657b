' Implements the copy and cut commands of the hex editor. Copy puts the selected bytes on the
' clipboard twice: unchanged under the custom "RawData" format, which the paste command reads
' first, and as text shaped by the focused view. Cut does not touch the clipboard itself; it
' captures the span, bytes and caret into a CutSelectionToClipboard action, which reselects the
' span and runs this copy command before removing the bytes. Both refuse selections above 10485760
' bytes (10 × 1024 × 1024).
Imports Bridalio.Shared
Imports Bridalio.Shared.Utitilities

Namespace Windows.Forms

    ''' <summary>
    ''' provides functionalities to copy to a Clipboard
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxHexeditorCopyToClipboard : Inherits HexeditorCommandAction

        ''' <summary>
        ''' Makes decoded text displayable without changing its length: control characters become
        ''' '.', and because that test runs first, tab, CR and LF also become '.', while other
        ''' whitespace such as a no-break space becomes a plain space.
        ''' </summary>
        Private Function MaskControlChars(ByVal aString As String) As String
            Dim toMask() As Char = aString.ToCharArray
            For i As Integer = 0 To toMask.Length - 1
                If Char.IsControl(toMask(i)) Then
                    toMask(i) = "."c
                ElseIf Char.IsWhiteSpace(toMask(i)) Then
                    toMask(i) = " "c
                End If
            Next

            Return New String(toMask)
        End Function


        Public Overrides Sub Execute()
            Const MaxAllowedCopySize As Long = 10485760
            ' Checked before SelectedBytes is read, so an oversized selection is rejected without
            ' fetching its bytes.
            If Hexeditor.SelectionManager.SelectedSpanOffsetBased.AbsLength > MaxAllowedCopySize Then
                MsgBox(Bridalio.Localizer.StringProvider.Strings.HexEditor.Memorycapforasingleoperationisabortingthisoperation, MsgBoxStyle.Information, My.Application.Info.ProductName)
                Exit Sub
            End If


            Dim data As New DataObject()
            Dim selected() As Byte = Hexeditor.SelectionManager.SelectedBytes

            ' Exact bytes for pasting back into a hex editor; the text format set below is only a
            ' readable form.
            data.SetData("RawData", CType(selected, Object))

            Dim text As String
            If Hexeditor.FocusedEditor.ViewType = UIViewType.ByteEdit Then
                Dim values() As ULong = Hexeditor.SelectionManager.SelectedWords
                Dim builder As New System.Text.StringBuilder
                ' Each word becomes BytesPerWord × 2 uppercase hex digits plus a space: with 2
                ' bytes per word the format is "{0:X4} ", and words 0x1A2B and 0x3 give "1A2B
                ' 0003" after TrimEnd.
                Dim formatstring As String = "{0:X" & (Hexeditor.BytesPerWord * 2) & "} "
                For Each value As ULong In values
                    builder.AppendFormat(formatstring, value)
                Next
                text = builder.ToString.TrimEnd

            Else

                'take care of endiness before exchanging to string binary values into a string 
                If Hexeditor.ByteOrder = BxTypes.BxByteOrder.LittleEndian Then
                    ' Little-endian editors reorder the bytes by word size through
                    ' CreateEndinessAppliedArray before decoding; big-endian selections are
                    ' decoded as stored.
                    selected = BxArrayUtil.CreateEndinessAppliedArray(selected, 0, selected.Length, Hexeditor.ByteOrder, Hexeditor.BytesPerWord, Hexeditor.Document.InitValue)
                    text = System.Text.Encoding.Default.GetString(selected)
                Else
                    text = System.Text.Encoding.Default.GetString(selected)
                End If

                'set 1.codePage an 2.fAllowAnyCharacter to true
                'this is to retrieve also the clipboards StringValue for formats which having a CodePAge assiciated
                'it probably helps copy UNICODE values if somebody want to cover this by their hexeditor implementation
                text = MaskControlChars(text)
            End If
            data.SetData(DataFormats.StringFormat, True, text)

            Clipboard.SetDataObject(data)

        End Sub

        Public Overrides Function Clone() As IBxAction
            Return New BxHexeditorCopyToClipboard(Hexeditor)
        End Function

        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
        End Sub

    End Class

    ''' <summary>
    ''' provides functionalities to cut the selection to a Clipboard
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxHexeditorCutToClipboard : Inherits HexeditorCommandAction

        Public Overrides Sub Execute()
            Const MaxAllowedCutSize As Long = 10485760
            If Hexeditor.SelectionManager.SelectedSpanOffsetBased.AbsLength > MaxAllowedCutSize Then
                MsgBox("The memory limitation for an single operation restricts the execution of CopySelectionToClipboard().", MsgBoxStyle.Information, Nothing)
                Exit Sub
            End If

            ' Span, bytes and caret are captured before the action runs, because its Execute
            ' collapses the selection and moves the caret; its Undo relies on these captured
            ' values.
            Dim undoable As IUndoableBxAction = New CutSelectionToClipboard(Hexeditor, _
                                                                            Hexeditor.SelectionManager.SelectedSpanOffsetBased, _
                                                                            Hexeditor.SelectionManager.SelectedBytes, _
                                                                            Hexeditor.Caret.Position)
            Hexeditor.UndoRedoManager.AddAndExecute(undoable)
        End Sub

        Public Overrides Function Clone() As IBxAction
            Return New BxHexeditorCutToClipboard(Hexeditor)
        End Function

        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
        End Sub

    End Class

End Namespace
