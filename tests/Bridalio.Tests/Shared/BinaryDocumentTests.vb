Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO

Namespace [Shared]
    Public Class BinaryDocumentTests

        ''' <summary>
        ''' Test helper: an undoable edit made of two of the stream's own actions.
        ''' </summary>
        Private Class StreamEdit
            Inherits BxUndoableAction
            Private ReadOnly myDo, myUndo As IBxAction
            Public Sub New(doAction As IBxAction, undoAction As IBxAction)
                myDo = doAction
                myUndo = undoAction
            End Sub
            Public Overrides Sub Execute()
                myDo.Execute()
            End Sub
            Public Overrides Sub Undo()
                myUndo.Execute()
            End Sub
            Public Overrides Function Clone() As IBxAction
                Return New StreamEdit(myDo.Clone(), myUndo.Clone())
            End Function
        End Class

        <Fact>
        Public Sub EditsAreUndoneAndRedoneAndSaved()
            Dim source As String = IO.Path.GetTempFileName()
            Dim target As String = IO.Path.GetTempFileName()
            Try
                IO.File.WriteAllBytes(source, {1, 2, 3, 4, 5})
                Using doc As New BxBinaryDocument(source)
                    Dim stream As New BxBufferedStream(New BxByteStream(doc))
                    Dim manager As New BxUndoRedoManager()
                    manager.AddAndExecute(New StreamEdit(New BxBufferedStreamInsertBuffer(stream, 1, {9, 9}, 0, 2), New BufferedStreamDelete(stream, 1, 2)))
                    manager.AddAndExecute(New StreamEdit(New BxBufferedStreamWrite(stream, 0, 7, 1), New BxBufferedStreamWrite(stream, 0, 1, 1)))
                    manager.AddAndExecute(New StreamEdit(New BufferedStreamDelete(stream, 5, 2), New BxBufferedStreamInsertBuffer(stream, 5, {4, 5}, 0, 2)))
                    Assert.Equal(New Byte() {7, 9, 9, 2, 3}, doc.ReadAll())
                    Assert.True(stream.IsModified(0))

                    For i As Integer = 1 To 4   ' one more undo than there are edits does nothing
                        manager.Undo()
                    Next
                    Assert.False(manager.CanUndo())
                    Assert.Equal(New Byte() {1, 2, 3, 4, 5}, doc.ReadAll())

                    manager.Redo()
                    manager.Redo()
                    Assert.Equal(New Byte() {7, 9, 9, 2, 3, 4, 5}, doc.ReadAll())
                    ' A new edit drops what is left to redo.
                    manager.AddAndExecute(New StreamEdit(New BxBufferedStreamInsert(stream, 0, 0, 1), New BufferedStreamDelete(stream, 0, 1)))
                    Assert.False(manager.CanRedo())

                    doc.SaveAs(target)
                End Using
                Assert.Equal(New Byte() {0, 7, 9, 9, 2, 3, 4, 5}, IO.File.ReadAllBytes(target))
            Finally
                IO.File.Delete(source)
                IO.File.Delete(target)
            End Try
        End Sub

        <Fact>
        Public Sub InsertAndDeleteAtTheStartAreSavedOverTheLoadedFile()
            ' Over 20 MiB, so the document reads the file instead of holding it in memory, and longer
            ' than the copy buffers of both saves: 10 MiB in SaveAs, 64 KiB in the background.
            Dim path As String = IO.Path.GetTempFileName()
            Try
                Dim data(21 * 1024 * 1024 - 1) As Byte
                Call New Random(1).NextBytes(data)
                IO.File.WriteAllBytes(path, data)
                Using doc As New BxBinaryDocument(path)
                    doc.Insert({7}, 0, 1)
                    doc.SaveAs(path)
                End Using
                Assert.True({CByte(7)}.Concat(data).SequenceEqual(IO.File.ReadAllBytes(path)))

                Using doc As New BxBinaryDocument(path)
                    Dim done As New Threading.ManualResetEvent(False)
                    AddHandler doc.SaveBinaryCompleted, Sub(sender, e) done.Set()
                    doc.Insert(8, 100000)   ' moves the file by more than 64 KiB
                    doc.SaveAsBinaryAsync(path)
                    Assert.True(done.WaitOne(60000))
                End Using
                Assert.True(Enumerable.Repeat(CByte(8), 100000).Concat({CByte(7)}).Concat(data).SequenceEqual(IO.File.ReadAllBytes(path)))

                ' Deleting at the start moves the file down, and the background save divides its
                ' progress by the bytes it counts to copy. A byte deleted in each KiB more makes the
                ' copy outlast the 100 ms between progress reports.
                Using doc As New BxBinaryDocument(path)
                    Dim done As New Threading.ManualResetEvent(False)
                    AddHandler doc.SaveBinaryCompleted, Sub(sender, e) done.Set()
                    doc.Remove(100001)
                    For position As Long = data.Length - 1024 To 0 Step -1024
                        doc.Position = position
                        doc.Remove(1)
                    Next
                    doc.SaveAsBinaryAsync(path)
                    Assert.True(done.WaitOne(60000))
                End Using
                Assert.True(data.Where(Function(b, i) i Mod 1024 <> 0).SequenceEqual(IO.File.ReadAllBytes(path)))
            Finally
                IO.File.Delete(path)
            End Try
        End Sub

        <Fact>
        Public Sub SaveAsToANewFileKeepsTheUnmovedParts()
            ' Over 20 MiB, so the document reads the file; one byte overwritten leaves the parts
            ' before and after it at their own offsets.
            Dim source As String = IO.Path.GetTempFileName()
            Dim target As String = IO.Path.GetTempFileName()
            Try
                Dim data(21 * 1024 * 1024 - 1) As Byte
                Call New Random(2).NextBytes(data)
                IO.File.WriteAllBytes(source, data)
                Using doc As New BxBinaryDocument(source)
                    doc.Position = 10
                    doc.Write({7}, 0, 1)
                    doc.SaveAs(target)
                End Using
                data(10) = 7
                Assert.True(data.SequenceEqual(IO.File.ReadAllBytes(target)))
            Finally
                IO.File.Delete(source)
                IO.File.Delete(target)
            End Try
        End Sub

        <Fact>
        Public Sub SaveAsToAFullDiskTellsTheCaller()
            ' /dev/full opens for writing and then refuses to be written, as a full disk does.
            ' The message that says why is closed when it shows.
            App.ClosingMessageBoxes(Sub()
                                        Using doc As New BxBinaryDocument()
                                            doc.Write({1, 2, 3}, 0, 3)
                                            Assert.ThrowsAny(Of Exception)(Sub() doc.SaveAs("/dev/full"))
                                        End Using
                                    End Sub)
        End Sub

    End Class
End Namespace
