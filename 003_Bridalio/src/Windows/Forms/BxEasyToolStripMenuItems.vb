' Two hex-editor commands that change bytes at the caret or in the selection. FillIntoCommand asks
' for a byte value and a count and inserts that many copies at the caret offset.
' FillselectionWithRandomValues overwrites the selection with random bytes. Up to 10 MiB it does
' this through one undoable modification. Above that it streams random blocks into a temporary
' file, which the document then writes over the selection without undo. Clone returns a fresh
' command bound to the same editor.
#Region " Imports "

Imports Bridalio.Localizer
Imports System.Runtime.InteropServices


#End Region


#Region " Namespace "

Namespace Windows.Forms

#End Region

	<ComVisible(True)>
	Public Class FillIntoCommand
		Inherits HexeditorCommandAction

		Public Overrides Function Clone() As [Shared].IBxAction
			Return New FillIntoCommand(Hexeditor)
		End Function

		Public Overrides Sub Execute()

			Using dlg As New BxHexeditorInsertBytesDialog
				If dlg.ShowDialog = DialogResult.OK Then
					' The selection is emptied first, and the insert then goes in at the caret
					' offset.
					Hexeditor.SelectionManager.SelectedBytes = New Byte() {}
					Hexeditor.Document.DocumentInsert(Hexeditor.Caret.Offset, CType(dlg.Value, Byte), dlg.Count)

				End If

			End Using
		End Sub
		Public Sub New(ByVal owner As BxHexeditor)
			MyBase.New(owner)
		End Sub
	End Class

	<ComVisible(True)>
	Public Class FillselectionWithRandomValues
		Inherits HexeditorCommandAction

		Public Overrides Function Clone() As [Shared].IBxAction
			Return New FillselectionWithRandomValues(Hexeditor)
		End Function

		Private Function CreateWellSeededRandomGenerator() As Bridalio.BxShared.BxMath.BxRandom
			' The default-constructed System.Random is advanced 45 times, and its next value
			' becomes the BxRandom seed.
			Dim seedSource As System.Random = New System.Random
			'mixup
			For i = 0 To 44
				seedSource.Next()
			Next
			Return New Bridalio.BxShared.BxMath.BxRandom(seedSource.Next())
		End Function

		Private Sub FillWithRandomBytes()
			Dim generator As Bridalio.BxShared.BxMath.BxRandom = CreateWellSeededRandomGenerator()
			Dim oldbytes As Byte() = Hexeditor.SelectionManager.SelectedBytes
			' Has the same length as the selection, so an empty selection gives an empty array.
			Dim newbytes(oldbytes.Length - 1) As Byte

			For i = 0 To newbytes.Length - 1
				' The upper bound 256 is exclusive, so values run from 0 to 255.
				newbytes(i) = CByte(generator.Next(0, 256))
			Next


			' Old and new bytes go into one modification at the selection start, so one undo
			' reverts the whole fill; the caret position is the same before and after.
			Dim modification As [Shared].IUndoableBxAction = Hexeditor.CreateModification(oldbytes, newbytes, Hexeditor.SelectionManager.SelectedSpanOffsetBased.First, "Created RandomValues", BxHexeditorDocumentModificationType.Custom, Hexeditor.Caret.Position, Hexeditor.Caret.Position)
			Hexeditor.Document.AddAndExecute(modification)
		End Sub

		Private Sub FillWithRandomBytesHeavyLoad()
			Dim generator As Bridalio.BxShared.BxMath.BxRandom = CreateWellSeededRandomGenerator()

			' Declining returns before any progress message is shown and before the Try, so the
			' Finally cleanup does not run for a cancelled fill.
			If MsgBox(StringProvider.Strings.HexEditor.Messages.UnableToUndoOperation, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Application.Info.ProductName) = MsgBoxResult.No Then Exit Sub

			Dim msg = StringProvider.Strings.HexEditor.Messages.GeneratingRandomValues
			Hexeditor.ShowProgressMessage(msg + " 0%")

			Dim startOffset As Long
			Try


				startOffset = Hexeditor.SelectionManager.SelectedSpanOffsetBased.First
				Dim count As Long = Hexeditor.SelectionManager.SelectedSpanOffsetBased.AbsLength

				Dim tfn = System.IO.Path.GetTempFileName
				Using tfs As New IO.FileStream(tfn, IO.FileMode.Open, IO.FileAccess.Write)
					Dim buffer(65535) As Byte
					Dim num As Long = Hexeditor.SelectionManager.SelectedSpanOffsetBased.AbsLength
					Dim bxsw As New [Shared].BxStopWatch()
					Dim total = num
					Dim c As Long = 0
					bxsw.Start()
					While num > 0
						generator.NextBytesUnsafe(buffer)
						' Full 64 KiB blocks are written while more than a buffer remains; the
						' last block writes only the remaining num bytes.
						If num > buffer.Length Then
							tfs.Write(buffer, 0, buffer.Length)
							num -= buffer.Length
							c += buffer.LongLength
						Else
							tfs.Write(buffer, 0, num)
							c += num
							num = 0
						End If
						' Progress updates at most about every 100 ms; with 20,000,000 bytes in
						' total and 5,000,000 left, it shows 75%. DoEvents lets the message
						' repaint while the editor is disabled.
						If bxsw.ElapsedTime.TotalMilliseconds > 100 Then
							Hexeditor.ShowProgressMessage(String.Format("{0} {1:n0}%", msg, (100 - ((num) / total * 100))))
							Application.DoEvents()
							bxsw.Restart()
						End If
					End While
					buffer = Nothing
					bxsw.Stop()
					tfs.Flush()
					tfs.Close()
				End Using

				' The temporary file is kept: above 20 MB the document reads the written range from it.
				Hexeditor.Document.Write(startOffset, tfn)

			Finally
				Hexeditor.RemoveProgressMessage()
				Hexeditor.CompleteInvalidate()
			End Try
		End Sub

		Public Overrides Sub Execute()
			' The editor stays disabled for the whole command and is re-enabled in Finally even if
			' the fill throws. 10485760 bytes (10 MiB) is where the temp-file path takes over.
			Hexeditor.Enabled = False
			Try
				If Hexeditor.SelectionManager.SelectedSpanOffsetBased.AbsLength > 10485760 Then
					FillWithRandomBytesHeavyLoad()
				Else
					FillWithRandomBytes()
				End If
			Finally
				Hexeditor.Enabled = True
			End Try
		End Sub
		Public Sub New(ByVal owner As BxHexeditor)
			MyBase.New(owner)
		End Sub
	End Class

#Region " Namespace End "

End Namespace

#End Region
