' Adds a fixed amount or a percentage to every byte in the active hex document's selection,
' clamped to 0..255, and can show the result as a live preview. Preview writes go straight into
' the document. Before the first write at a span, the current bytes are saved in a PreviewUndoData
' record keyed by document, and UndoModificationPreview writes them back. Each control change
' first undoes the preview, then re-applies it if preview is on. OK keeps the change by dropping
' the record, while Abort, a new active document or a selection change restores the saved bytes.
Namespace Hardware
Public Class BxHexDataEdit
    Private mActiveHexDataDocument As BxHexDataDocument

    Private mModificationAppliedForPreview As Boolean
    ''' <summary>
    ''' Undo records, found by reference match on their document.
    ''' </summary>
    Private mPreviewUndoDataCollection As New ObjectModel.Collection(Of PreviewUndoData)

    ''' <summary>
    ''' Swapping documents moves the SelectionChanged subscription to the new one. ResetEditor then
    ''' works on the new document, because the undo record is looked up through
    ''' mActiveHexDataDocument.
    ''' </summary>
    Public Property ActiveHexEditorDocument() As BxHexDataDocument
        Get
            Return mActiveHexDataDocument
        End Get
        Set(ByVal Value As BxHexDataDocument)
            If Not Value Is mActiveHexDataDocument Then
                If mActiveHexDataDocument IsNot Nothing Then RemoveHandler mActiveHexDataDocument.HexEditor.SelectionChanged, AddressOf SelectionInDocumentChanged

                mActiveHexDataDocument = Value

                If mActiveHexDataDocument IsNot Nothing Then AddHandler mActiveHexDataDocument.HexEditor.SelectionChanged, AddressOf SelectionInDocumentChanged

                ResetEditor()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reuses the Abort handler to restore the previewed bytes, refresh the view and set the value
    ''' back to 0.
    ''' </summary>
    Private Sub ResetEditor()
        btnAbort_Click(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The stored undo span is the old selection, so reverting here puts those bytes back before
    ''' the user works on a new span.
    ''' </summary>
    Private Sub SelectionInDocumentChanged(ByVal sender As Object, ByVal e As EventArgs)
        ResetEditor()
    End Sub

    ''' <summary>
    ''' Runs after every write so the view and the document's checksums match the new bytes.
    ''' </summary>
    Private Sub UpdateDocument(ByVal HexDataDocument As BxHexDataDocument)
        If HexDataDocument IsNot Nothing Then
            HexDataDocument.HexEditor.Refresh()
            HexDataDocument.UpdateChecksums()
        End If
    End Sub

    ''' <summary>
    ''' DoModification adds a record only when this returns Nothing, and OK removes it, so there is
    ''' at most one record per document.
    ''' </summary>
    Private Function GetCurrentPreviewUndoData() As PreviewUndoData
        For Each UndoObject As PreviewUndoData In mPreviewUndoDataCollection
            If UndoObject.HexEditorDocument Is mActiveHexDataDocument Then
                Return UndoObject
            End If
        Next
        Return Nothing
    End Function

    Private Sub tbValue_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tbValue.ValueChanged
        UpdateValue()
    End Sub

    ''' <summary>
    ''' Unchecking reverts the document, and checking applies the current value at once.
    ''' </summary>
    Private Sub cboPreview_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboPreview.CheckedChanged
        If cboPreview.Checked Then
            DoModification()
        Else
            UndoModificationPreview()
            UpdateDocument(mActiveHexDataDocument)
        End If
    End Sub

    ''' <summary>
    ''' The undo runs first, so the range change and any re-applied preview start from the
    ''' pre-preview bytes instead of stacking on the last preview.
    ''' </summary>
    Private Sub UpdateValue()
        UndoModificationPreview()

        If rbnModificateByPercent.Checked Then
            tbValue.Minimum = -100
            tbValue.Maximum = 100
        Else
            tbValue.Minimum = -255
            tbValue.Maximum = 255
        End If

        If cboPreview.Checked Then '(modifiziert die Daten)
            DoModification()
        End If

        UpdateValueText()
    End Sub

    Private Sub UpdateValueText()
        If rbnModificateByValue.Checked Then
            txtValue.Text = tbValue.Value.ToString
        Else
            txtValue.Text = tbValue.Value.ToString & "%"
        End If
    End Sub

    ''' <summary>
    ''' The record is kept, so a second call writes the same saved bytes again and changes nothing
    ''' more.
    ''' </summary>
    Private Sub UndoModificationPreview()
        Dim PreviewUndoData As PreviewUndoData = GetCurrentPreviewUndoData()

        If PreviewUndoData IsNot Nothing Then
            mActiveHexDataDocument.HexEditor.Document.Write(PreviewUndoData.SelectionStartOffset, PreviewUndoData.UndoDataBuffer, 0, PreviewUndoData.SelectionByteCount)
        End If
    End Sub

    Private Sub DoModification()
        If mActiveHexDataDocument Is Nothing Then Exit Sub

        ' The length goes through CInt and sizes an array, and both are limited to Integer.
        If mActiveHexDataDocument.HexEditor.SelectionManager.SelectionLengthOffsetBased > Int32.MaxValue Then
            Throw New Exception("BxHexEditorEditControl: mActiveHexEditor.SelectionManager.SelectionLength > Integer.MaxValue")
        End If

        Dim SelectionStartOffset As Long = mActiveHexDataDocument.HexEditor.SelectionManager.SelectedSpanOffsetBased.First
        Dim SelectionByteCount As Integer = CInt(mActiveHexDataDocument.HexEditor.SelectionManager.SelectedSpanOffsetBased.AbsLength)

        If SelectionByteCount = 0 Then Exit Sub

        Dim Buffer(SelectionByteCount - 1) As Byte

        ' Original mode reads the document's original data, so earlier committed edits are not
        ' used in the calculation.
        If rbnActualData.Checked Then
            mActiveHexDataDocument.HexEditor.Document.Read(SelectionStartOffset, Buffer, SelectionByteCount)
        Else
            mActiveHexDataDocument.HexEditor.Document.ReadFromOriginal(Buffer, SelectionStartOffset, 0, SelectionByteCount)
        End If

        Dim UndoData As PreviewUndoData = GetCurrentPreviewUndoData()
        If UndoData Is Nothing Then
            UndoData = New PreviewUndoData(mActiveHexDataDocument)

            mPreviewUndoDataCollection.Add(UndoData)
        End If

        ' The undo buffer is re-read only when the span changes. For the same span it keeps the
        ' bytes saved before the first preview, instead of capturing bytes a preview may already
        ' have changed.
        If UndoData.SelectionStartOffset <> SelectionStartOffset Or UndoData.SelectionByteCount <> SelectionByteCount Then
            UndoData.SelectionStartOffset = SelectionStartOffset
            UndoData.SelectionByteCount = SelectionByteCount
            ReDim UndoData.UndoDataBuffer(SelectionByteCount - 1)
            mActiveHexDataDocument.HexEditor.Document.Read(SelectionStartOffset, UndoData.UndoDataBuffer, SelectionByteCount)
        End If

        For i As Integer = 0 To Buffer.Length - 1
            If rbnModificateByValue.Checked Then
                ' Byte plus Integer gives an Integer, so 250 + 10 = 260 clamps to 255 and 5 +
                ' (-10) = -5 clamps to 0.
                Buffer(i) = CByte(Math.Max(Math.Min(Buffer(i) + tbValue.Value, 255), 0))
            Else
                ' The / operator divides in floating point, so 200 at 50% gives 200 + 2 * 50 =
                ' 300, clamped to 255. A byte of 7 at 10% gives 7.7, which CByte rounds to 8.
                Buffer(i) = CByte(Math.Max(Math.Min(Buffer(i) + Buffer(i) / 100 * tbValue.Value, 255), 0))
            End If
        Next

        mActiveHexDataDocument.HexEditor.Document.Write(SelectionStartOffset, Buffer, 0, SelectionByteCount)

        UpdateDocument(mActiveHexDataDocument)
    End Sub

    ''' <summary>
    ''' Without preview the change is applied now. Removing the record then makes it permanent,
    ''' because a later undo or reset finds nothing to restore. In current-data mode the value
    ''' returns to 0, so the next change is measured from the committed bytes.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If Not cboPreview.Checked Then DoModification()

        Dim UndoData As PreviewUndoData = GetCurrentPreviewUndoData()

        If UndoData IsNot Nothing Then
            mPreviewUndoDataCollection.Remove(UndoData)
        End If

        If rbnActualData.Checked Then
            tbValue.Value = 0
            UpdateValueText()
        End If
    End Sub

    ''' <summary>
    ''' A changed value raises ValueChanged and so runs UpdateValue again.
    ''' </summary>
    Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAbort.Click
        UndoModificationPreview()

        If mActiveHexDataDocument IsNot Nothing Then UpdateDocument(mActiveHexDataDocument)

        tbValue.Value = 0
    End Sub

    ''' <summary>
    ''' Each option change reruns UpdateValue, which undoes the preview and, with preview on,
    ''' recomputes it.
    ''' </summary>
    Private Sub rbnActualData_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbnActualData.CheckedChanged
        UpdateValue()
    End Sub

    Private Sub rbnOriginalData_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbnOriginalData.CheckedChanged
        UpdateValue()
    End Sub

    Private Sub rbnModificateByValue_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbnModificateByValue.CheckedChanged
        UpdateValue()
    End Sub

    Private Sub rbnModificateByPercent_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbnModificateByPercent.CheckedChanged
        UpdateValue()
    End Sub

    ''' <summary>
    ''' Holds one document's last previewed span and the bytes it held before the preview was
    ''' written.
    ''' </summary>
    Private Class PreviewUndoData
        Private mHexDataDocument As BxHexDataDocument
        Private mSelectionStartOffset As Long
        Private mSelectionByteCount As Integer
        ''' <summary>
        ''' DoModification sizes this to SelectionByteCount, and UndoModificationPreview writes it
        ''' back.
        ''' </summary>
        Friend UndoDataBuffer() As Byte

        Public Sub New(ByVal hexEditorDocument As BxHexDataDocument)
            mHexDataDocument = hexEditorDocument
        End Sub

        Public Sub New(ByVal HexEditorDocument As BxHexDataDocument, ByVal selectionStartOffset As Long, ByVal selectionByteCount As Integer)
            mHexDataDocument = HexEditorDocument
            mSelectionStartOffset = selectionStartOffset
            mSelectionByteCount = selectionByteCount
        End Sub

        Public Property HexEditorDocument() As BxHexDataDocument
            Get
                Return mHexDataDocument
            End Get
            Set(ByVal Value As BxHexDataDocument)
                mHexDataDocument = Value
            End Set
        End Property

        Public Property SelectionStartOffset() As Long
            Get
                Return mSelectionStartOffset
            End Get
            Set(ByVal Value As Long)
                mSelectionStartOffset = Value
            End Set
        End Property

        Public Property SelectionByteCount() As Integer
            Get
                Return mSelectionByteCount
            End Get
            Set(ByVal Value As Integer)
                mSelectionByteCount = Value
            End Set
        End Property

    End Class

End Class
End Namespace
