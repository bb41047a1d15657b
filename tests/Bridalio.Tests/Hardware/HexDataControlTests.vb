Imports System.Windows.Forms
Imports Bridalio.Hardware
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes

Namespace Hardware
    ''' <summary>
    ''' Runs in the "SimulatedProgrammer" collection, one test at a time, because these controls
    ''' share the databases and device manager.
    ''' </summary>
    <Collection("SimulatedProgrammer")>
    Public Class HexDataControlTests

        ''' <summary>
        ''' Shows the control docked in a new form so that it has a handle and is laid out; every
        ''' caller closes it again through CloseWindowOf, which also disposes the form.
        ''' </summary>
        Private Shared Function ShowControl(ByVal product As BxSoftwareProduct) As BxHexDataControl
            App.AppTestEnvironment.UseBuiltDatabases()
            Dim form As New Form()
            Dim control As New BxHexDataControl(product) With {.Dock = DockStyle.Fill}
            form.Controls.Add(control)
            form.Show()
            Return control
        End Function

        <Fact>
        Public Sub LoadsAnIntelHexFileIntoANewEditor()
            Dim file As String = Path.Combine(Path.GetTempPath(), "hw-" & Guid.NewGuid().ToString("N") & ".hex")
            ' One data record holding the four bytes 1, 2, 3, 4 at address 0, then the end-of-file
            ' record.
            IO.File.WriteAllText(file, ":0400000001020304F2" & vbLf & ":00000001FF" & vbLf)
            Dim control As BxHexDataControl = ShowControl(BxSoftwareProduct.ProgExpress)
            Try
                ' The format is given as Intel here, so the file is read as hex records rather
                ' than as raw bytes.
                control.LoadFileIntoEditor(False, file, HexFileFormat.Intel, 0, False)
                Dim document = control.ActiveHexEditor.Document
                ' Only a lower bound is put on ByteCount; the test then checks the first four
                ' bytes themselves.
                Assert.True(document.ByteCount >= 4)
                Assert.Equal({1, 2, 3, 4}, {document(0), document(1), document(2), document(3)}.Select(Function(b) CInt(b)).ToArray())
            Finally
                CloseWindowOf(control)
                IO.File.Delete(file)
            End Try
        End Sub

        <Fact>
        Public Sub AnUnchangedFileSavesWithItsBytesAndSize()
            Dim file As String = Path.Combine(Path.GetTempPath(), "hw-" & Guid.NewGuid().ToString("N") & ".bin")
            ' Twenty bytes 0, 7, 14, ..., 133; with i at most 19, i * 7 stays below 256, so the
            ' mask changes no value.
            Dim data As Byte() = Enumerable.Range(0, 20).Select(Function(i) CByte(i * 7 And &HFF)).ToArray()
            IO.File.WriteAllBytes(file, data)
            Dim control As BxHexDataControl = ShowControl(BxSoftwareProduct.ProgExpress)
            Try
                ' Auto leaves the format to the control; a raw .bin file must come back byte for
                ' byte.
                control.LoadFileIntoEditor(False, file, HexFileFormat.Auto, 0, False)
                control.Refresh()   ' painting reads past the last line of data
                ' Saves to a second path so that the source file stays for comparison and both are
                ' deleted afterwards.
                control.ActiveHexEditor.Document.BinaryDocument.SaveAs(file & ".bin")
                Assert.Equal(data, IO.File.ReadAllBytes(file & ".bin"))
            Finally
                CloseWindowOf(control)
                IO.File.Delete(file)
                IO.File.Delete(file & ".bin")
            End Try
        End Sub

        ''' <summary>
        ''' A preview of the value editor over the file's original data, switched off again, gives back
        ''' the bytes as they were before it, an earlier edit included.
        ''' </summary>
        <Fact>
        Public Sub APreviewOverOriginalDataIsUndoneToTheEditedBytes()
            Dim file As String = Path.Combine(Path.GetTempPath(), "hw-" & Guid.NewGuid().ToString("N") & ".hex")
            IO.File.WriteAllText(file, ":0400000001020304F2" & vbLf & ":00000001FF" & vbLf)
            Dim control As BxHexDataControl = ShowControl(BxSoftwareProduct.ProgExpress)
            Try
                control.LoadFileIntoEditor(False, file, HexFileFormat.Intel, 0, False)
                Dim editor = control.ActiveHexEditor
                ' An earlier edit: byte 1 changes from 2 to 99, so the document now differs from
                ' the file.
                editor.Document.Write(1, New Byte() {99}, 0, 1)
                ' The selection is the range the value editor previews its value over.
                editor.SelectionManager.Select(0, 3)
                Dim valueEditor As New BxHexDataEdit()
                ' Choosing original data makes the preview start from the file's bytes, not from
                ' the edited ones.
                valueEditor.rbnActualData.Checked = False
                valueEditor.rbnOriginalData.Checked = True
                ' The editor's parent control is the document the value editor writes its preview
                ' into.
                valueEditor.ActiveHexEditorDocument = DirectCast(editor.Parent, BxHexDataDocument)
                valueEditor.tbValue.Value = 10      ' shown at once, as the preview is on
                ' Switching the preview off must restore the bytes as they were just before it: 1,
                ' 99, 3, 4, with the edit kept and not the file's 2.
                valueEditor.cboPreview.Checked = False
                Assert.Equal(New Byte() {1, 99, 3, 4}, {editor.Document(0), editor.Document(1), editor.Document(2), editor.Document(3)})
            Finally
                CloseWindowOf(control)
                IO.File.Delete(file)
            End Try
        End Sub

        <Fact>
        Public Sub TheEditMenuIsThereWithADocumentOpen()
            Dim control As BxHexDataControl = ShowControl(BxSoftwareProduct.ProgExpress)
            Try
                ' A new empty document is opened so that the edit menu has a document to act on.
                control.NewMenuButton.PerformClick()
                Assert.True(control.EditMenu.Available)
            Finally
                CloseWindowOf(control)
            End Try
        End Sub

        <Fact>
        Public Sub CloseAllAsksForAChangedDocument()
            Dim control As BxHexDataControl = ShowControl(BxSoftwareProduct.ProgExpress)
            Try
                control.NewMenuButton.PerformClick()
                ' Writing one byte marks the new document as changed, so closing it has to ask
                ' first.
                control.ActiveHexEditor.Document.Write(0, New Byte() {1}, 0, 1)
                Dim asked As String = Nothing
                ' Registers a handler for the next BxForm shown: it records the box's text and
                ' answers with its cancel button.
                Windows.HexEditorTests.WhenShown(Of Bridalio.Windows.Forms.BxForm)(
                    Sub(box)
                        asked = box.Text
                        box.CancelButton.PerformClick()   ' No: close without saving
                    End Sub)
                ' The question box is shown and answered inside this call; afterwards no document
                ' may stay active.
                control.CloseAllDocuments()
                Assert.NotNull(asked)
                Assert.Null(control.ActiveHexEditor)
            Finally
                CloseWindowOf(control)
            End Try
        End Sub

        <Fact>
        Public Sub EngineMapViewsAreOfferedOnlyInTheTunerProduct()
            Dim control As BxHexDataControl = ShowControl(BxSoftwareProduct.ProgExpress)
            Try
                ' With the express product the 2D and 3D map view buttons stay hidden; changing
                ' the product property on the running control must show them.
                Assert.False(control.Mode2DButton.Available)
                Assert.False(control.Mode3DButton.Available)
                control.BxSoftwareProduct = BxSoftwareProduct.ProgTuner
                Assert.True(control.Mode2DButton.Available)
                Assert.True(control.Mode3DButton.Available)
            Finally
                CloseWindowOf(control)
            End Try
        End Sub

        ' The 3D chart toolbar's Contour item for the original values chooses Contour, as the menu's does.
        <Fact>
        Public Sub TheToolbarsOriginalValuesContourItemChoosesContour()
            Dim control As BxHexDataControl = ShowControl(BxSoftwareProduct.ProgTuner)
            Try
                ' A document is needed before the 3D chart view and its toolbar can be chosen.
                control.NewMenuButton.PerformClick()
                control.Mode3DButton2.PerformClick()
                control.ChartOriginalValueContourButton2.PerformClick()
                Assert.True(control.ChartOriginalValueContourButton2.Checked)
                ' Contour and Transparent are exclusive choices, so choosing Contour must leave
                ' Transparent unchecked.
                Assert.False(control.ChartOriginalValueTransparentButton2.Checked)
            Finally
                CloseWindowOf(control)
            End Try
        End Sub

        <Fact>
        Public Sub ComparingAShorterFileListsEveryByteItLacks()
            App.AppTestEnvironment.UseBuiltDatabases()
            Dim expectedFile As String = Path.GetTempFileName()
            Dim readFile As String = Path.GetTempFileName()
            ' The expected file is eight bytes and the read file five, so offsets 5, 6 and 7 have
            ' no counterpart.
            IO.File.WriteAllBytes(expectedFile, {1, 2, 3, 4, 5, 0, 0, 0})
            IO.File.WriteAllBytes(readFile, {1, 2, 3, 4, 5})
            Dim diff As New DiffControl()
            Try
                Using expected As New BXIO.BxBinaryDocument(expectedFile), read As New BXIO.BxBinaryDocument(readFile)
                    ' One byte per word makes each missing byte count as one difference, giving
                    ' the "3" checked below.
                    diff.SetBytesPerWord(1)
                    ' DetectDifferences gives False when the two documents differ.
                    Assert.False(diff.DetectDifferences(expected, read, False))
                    Assert.Equal("3", diff.L_Differences.Text)
                End Using
            Finally
                ' The diff control is never placed on a form, so it is disposed here by hand.
                diff.Dispose()
                IO.File.Delete(expectedFile)
                IO.File.Delete(readFile)
            End Try
        End Sub

    End Class
End Namespace
