' Three hex-editor commands driven by dialogs. One fills the selection with a repeated word value,
' one copies the selection to the clipboard as raw bytes plus a text dump, and one copies the
' selection to another address by overwriting or inserting. Selections up to 10 MiB go through
' CreateModification and AddAndExecute, so they can be undone. Larger ones are written straight
' into the document or its internal byte store after a confirmation, or, for the clipboard,
' refused. After a copy, the selection moves to the target address with its old length.
Imports Bridalio.Localizer
Imports System.Runtime.InteropServices

Namespace Windows.Forms
	<ComVisible(True)>
	Public Class OpenFillSelectionWithValue
		Inherits HexeditorCommandAction

		Public Overrides Function Clone() As [Shared].IBxAction
			Return New OpenFillSelectionWithValue(Me.Hexeditor)
		End Function

		Public Overrides Sub Execute()
			Using dlg As New SetSelectionDialog
				dlg.LblRange.Text = Hexeditor.SelectionManager.GetRangeString()

				' Limits the input to what fits in one word of the current width; a width of 3
				' keeps the dialog's own maximum.
				Select Case Hexeditor.BytesPerWord
					Case 1 : dlg.BxNumberBox1.Maximum = &HFFUL
					Case 2 : dlg.BxNumberBox1.Maximum = &HFFFFUL
					Case 4 : dlg.BxNumberBox1.Maximum = &HFFFFFFFFUL
					Case 8 : dlg.BxNumberBox1.Maximum = &HFFFFFFFFFFFFFFFFUL
					Case 3
						'nothing
				End Select

				dlg.BxNumberBox1.Minimum = 0

				If dlg.ShowDialog(Hexeditor) = DialogResult.OK Then
					FillSelectionByValue(dlg.BxNumberBox1.Value, Hexeditor.BytesPerWord)
					Hexeditor.Invalidate(Hexeditor.SelectionManager.SelectedSpanOffsetBased)
				End If
			End Using
		End Sub

		Public Sub New(ByVal owner As BxHexeditor)
			MyBase.New(owner)
		End Sub

		''' <summary>
		''' The value becomes BytesPerWord bytes in the editor's byte order, and that pattern
		''' repeats across the selection from its first byte.
		''' </summary>
		Private Sub FillSelectionByValue(ByVal value As ULong, ByVal wordlen As Integer)
			Dim doc = Hexeditor.Document
			Dim Span = Hexeditor.SelectionManager.SelectedSpanOffsetBased
			Dim numberAsByteArray = [Shared].Number.ConvertNumberToByteArray(value, Hexeditor.BytesPerWord, Hexeditor.ByteOrder)

			If Span.AbsLength > 10485760 Then
				If MsgBox(StringProvider.Strings.HexEditor.Messages.UnableToUndoOperation, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, My.Application.Info.ProductName) = MsgBoxResult.No Then Return

				' With one-byte words the selection is deleted and count copies of the low byte
				' are inserted at the selection start offset as read after Delete, with window
				' repainting locked meanwhile.
				If wordlen = 1 Then
					SafeNativeMethods.LockWindowUpdate(Hexeditor.Handle)
					Dim count = Hexeditor.SelectionManager.SelectedSpanOffsetBased.AbsLength
					Hexeditor.Delete()
					Hexeditor.Document.Insert(Hexeditor.SelectionManager.SelectionStartOffsetBased, CByte(value And &HFFUL), count)
					Hexeditor.Document.UpdateModifiedBuffer()
					SafeNativeMethods.LockWindowUpdate(IntPtr.Zero)
					Exit Sub
				End If

				' The pattern buffer is 65536 bytes rounded down to whole words, so every block
				' starts on a word boundary; with wordlen 3 it holds 3*21845 bytes.
				Dim fillBuffer(65536 - 65536 Mod wordlen - 1) As Byte
				Dim i As Integer
				Dim upper = fillBuffer.GetUpperBound(0)
				For i = 0 To upper Step wordlen
					Buffer.BlockCopy(numberAsByteArray, 0, fillBuffer, i, Math.Min(wordlen, fillBuffer.Length - i))
				Next
				Hexeditor.Enabled = False

				Dim sw As New [Shared].BxStopWatch
				sw.Start()
				Try
					Dim counter = Span.AbsLength
					Dim blockEnd = Span.Last
					Dim blockStart = Span.First
					Dim total = Span.AbsLength
					' Writes proceed in buffer-sized blocks, and the final block writes only the
					' remaining counter bytes.
					While counter > 0
						' Example: with wordlen 4 and 20,000,000 bytes selected, 305 full blocks
						' cover 19,988,480 bytes and the last block writes 11,520. Every full
						' block is a whole number of words, so the pattern stays aligned to the
						' span start.
						If counter > fillBuffer.Length Then
							doc.Write(blockStart, fillBuffer, 0, fillBuffer.Length)

							counter -= fillBuffer.Length
							blockStart += fillBuffer.Length
						Else
							doc.Write(blockStart, fillBuffer, 0, CInt(counter))
							blockStart += counter
							counter = 0
						End If
						If sw.ElapsedTime.TotalMilliseconds > 100 Then
							Hexeditor.ShowProgressMessage(String.Format("{0:n0}%", 100 - (counter / total * 100)))

							Application.DoEvents()
							sw.Restart()
						End If
					End While
				Finally
					' Runs even if a write throws, so the modified buffer is refreshed and the
					' editor is re-enabled in every case.
					sw.Stop()
					Hexeditor.RemoveProgressMessage()
					fillBuffer = Nothing
					Hexeditor.Document.UpdateModifiedBuffer()
					Hexeditor.Enabled = True
				End Try
			Else

				Dim oldBytes = Hexeditor.SelectionManager.SelectedBytes
				Dim newBytes As Byte() = oldBytes.Clone()
				Dim i As Integer
				' Writes the pattern at every word start and cuts the last word short when the
				' length is not a multiple of the width. For example, 10 bytes with width 4 get
				' full words at 0 and 4, and the first 2 pattern bytes at 8.
				For i = 0 To newBytes.GetUpperBound(0) Step wordlen
					Buffer.BlockCopy(numberAsByteArray, 0, newBytes, i, Math.Min(numberAsByteArray.Length, newBytes.Length - i))
				Next

				' A Replace modification over the whole selection, with the caret unchanged, so
				' one undo restores the old bytes.
				Dim modification = Hexeditor.CreateModification(oldBytes, newBytes, Span.First, "Fill selection by value", BxHexeditorDocumentModificationType.Replace, Hexeditor.Caret.Position, Hexeditor.Caret.Position)
				doc.AddAndExecute(modification)

			End If


		End Sub

	End Class

	<ComVisible(True)>
	Public Class BxHexeditorCopyFormatedToClipboard
		Inherits HexeditorCommandAction

		''' <summary>
		''' Control characters become '.' and other whitespace becomes a space. Control is tested
		''' first, so a tab turns into '.' while a no-break space turns into ' '.
		''' </summary>
		Private Function MaskControlChars(ByVal aString As String) As String
			Dim Result As Char() = aString.ToCharArray
			For charIndex As Integer = 0 To Result.Length - 1
				If Char.IsControl(Result(charIndex)) Then
					Result(charIndex) = "."c
				ElseIf Char.IsWhiteSpace(Result(charIndex)) Then
					Result(charIndex) = " "c
				End If
			Next
			Return New String(Result)
		End Function


		Public Overrides Sub Execute()
			' The cap is 10485760 bytes (10 MiB); larger selections show a message and copy
			' nothing.
			If Hexeditor.SelectionManager.SelectedSpanOffsetBased.AbsLength > 10485760 Then
				MsgBox(StringProvider.Strings.HexEditor.Memorycapforasingleoperationisabortingthisoperation, MsgBoxStyle.Information)
				Exit Sub
			End If
			Dim clipboardData As New DataObject()

			Dim BytesToCopy = Hexeditor.SelectionManager.SelectedBytes
			' The raw bytes go under the custom "RawData" format and the dump, addressed from
			' FirstAddress, goes in as text, so a paste gets whichever format the target reads.
			clipboardData.SetData("RawData", BytesToCopy)

			Dim dump As String = [Shared].BxPrettyPrinter.ToDump(BytesToCopy, Hexeditor.SelectionManager.FirstAddress)
			clipboardData.SetData(DataFormats.StringFormat, True, dump)
			Clipboard.SetDataObject(clipboardData)
		End Sub
		Public Overrides Function Clone() As [Shared].IBxAction
			Return New BxHexeditorCopyFormatedToClipboard(Hexeditor)
		End Function

		Public Sub New(ByVal owner As BxHexeditor)
			MyBase.New(owner)
		End Sub
	End Class

	<ComVisible(True)>
	Public Class OpenCopySelectionToDialog
		Inherits HexeditorCommandAction


		Public Overrides Function Clone() As [Shared].IBxAction
			Return New OpenCopySelectionToDialog(Hexeditor)
		End Function

		Public Overrides Sub Execute()

			Dim selectionMgr = Hexeditor.SelectionManager
			Dim doc = Hexeditor.Document
			Dim internalDoc = Hexeditor.InternalDocument

			Using dlg As New CopySelectionDialog
				dlg.LblRange.Text = selectionMgr.GetRangeString
				dlg.BxNumberBox1.Minimum = 0
				dlg.BxNumberBox1.Maximum = CType(doc.ByteCount, ULong)
				If dlg.ShowDialog() = DialogResult.OK Then
					' The dialog takes an address bounded by the byte count, and AddressToOffset
					' turns it into a document offset.
					Dim targetPosition As Long = Hexeditor.AddressToOffset(CLng(dlg.BxNumberBox1.Value))

					If dlg.RadioOverride.Checked Then
						If selectionMgr.SelectedSpanOffsetBased.AbsLength > 10485760 Then
							Dim start = selectionMgr.SelectedSpanOffsetBased.First
							Dim count = Math.Abs(selectionMgr.SelectedSpanOffsetBased.Length)
							' For a target after the start, bytes past the document end are appended first, then
							' the rest is copied from the end so no source byte is overwritten unread; a target
							' before the start copies every byte forwards.
							Dim inside = If(targetPosition > start, Math.Min(count, doc.ByteCount - targetPosition), 0)
							' Example: start 100, count 50 and target 120 in a 160-byte document
							' give inside 40. Bytes 140 to 149 are copied first to 160 to 169,
							' then 139 down to 100 go to 159 down to 120.
							For x = inside To count - 1
								internalDoc(targetPosition + x) = internalDoc(start + x)
							Next
							For x = inside - 1 To 0 Step -1
								internalDoc(targetPosition + x) = internalDoc(start + x)
							Next
							Dim newadr As Long = Hexeditor.OffsetToAddress(targetPosition)
							selectionMgr.Select(newadr, Math.Abs(selectionMgr.SelectionLength))
							Return
						End If

						' oldBytes covers only the part of the target range inside the document,
						' so a copy running past the end replaces those bytes and appends the
						' rest. A short read throws.
						Dim oldBytes(CInt(Math.Min(selectionMgr.SelectedSpanOffsetBased.AbsLength, doc.ByteCount - targetPosition)) - 1) As Byte
						If doc.Read(targetPosition, oldBytes, oldBytes.Length) <> oldBytes.Length Then Throw New NotSupportedException
						Dim newBytes As Byte() = selectionMgr.SelectedBytes
						' The caret ends just past the copied range.
						Dim modification = Hexeditor.CreateModification(oldBytes, newBytes, targetPosition, "Copy Selection to ...", BxHexeditorDocumentModificationType.Custom, Hexeditor.Caret.Position, Hexeditor.FocusedEditor.OffsetToColumnLine(targetPosition + selectionMgr.SelectedSpanOffsetBased.AbsLength))
						doc.AddAndExecute(modification)
						Dim newadr2 As Long = Hexeditor.OffsetToAddress(targetPosition)
						selectionMgr.Select(newadr2, Math.Abs(selectionMgr.SelectionLength))
					ElseIf dlg.RadioInsert.Checked Then

						If selectionMgr.SelectedSpanOffsetBased.AbsLength > 10485760 Then
							Dim srcFirst = selectionMgr.SelectedSpanOffsetBased.First
							For x = 0 To selectionMgr.SelectedSpanOffsetBased.AbsLength - 1
								Dim src = srcFirst + x
								' Each insert shifts every later byte right by one, so a source
								' byte at or after the target is read x positions further on. With
								' target 10 and selection start 50, step 1 reads offset 52, where
								' the original byte 51 now sits.
								internalDoc.Insert(targetPosition + x, internalDoc(If(src >= targetPosition, src + x, src)))
							Next
							Dim newadr2 As Long = Hexeditor.OffsetToAddress(targetPosition)
							selectionMgr.Select(newadr2, Math.Abs(selectionMgr.SelectionLength))
							Return
						End If


						Dim newBytes As Byte() = selectionMgr.SelectedBytes
						' Empty old bytes make the modification a pure insert at the target.
						Dim modification = Hexeditor.CreateModification(New Byte() {}, newBytes, targetPosition, "Copy Selection to ...", BxHexeditorDocumentModificationType.Custom, Hexeditor.Caret.Position, Hexeditor.FocusedEditor.OffsetToColumnLine(targetPosition + selectionMgr.SelectedSpanOffsetBased.AbsLength))
						doc.AddAndExecute(modification)
						Dim newadr As Long = Hexeditor.OffsetToAddress(targetPosition)
						selectionMgr.Select(newadr, Math.Abs(selectionMgr.SelectionLength))
					End If
				End If
			End Using
		End Sub

		Public Sub New(ByVal owner As BxHexeditor)
			MyBase.New(owner)
		End Sub
	End Class

End Namespace
