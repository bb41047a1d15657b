' Hosts one hex editor as a tab document and keeps the tab caption and the editor's settings in
' step. The constructor wires the editor, stores the tab page and builds the first caption. After
' that, each change to the editor's modified state rebuilds the caption. BytesPerBlock and Endian
' pass word size and byte order to the editor. AutoSizeHeight sets the editor's bar range from the
' current selection. Focus that reaches the control is handed on to the editor.
Imports System.IO
Imports System.ComponentModel
Imports Bridalio.Windows.IO
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared.Utitilities
Imports Bridalio.Shared.BxTypes

Namespace Hardware
Public Class BxHexDataDocument

    '####################################################################################################
    Private myDockControl As TabPage

    '####################################################################################################
    Private mHexDataViewMode As BxTunerViewMode
    Public EngineMaps As New Collections.ObjectModel.Collection(Of BxEngineMap)
    ''' <summary>
    ''' Cached word size in bytes, starting at 1; after each change it holds what the editor
    ''' reports, which lets the setter skip a repeated request.
    ''' </summary>
    Private mBytesPerBlock As Integer = 1
    Private mAutoSizeHeight As Boolean

    '####################################################################################################
    Public WithEvents HexEditor As BxHexeditor
    Public ReadOnly Property DockPage() As Object
        Get
            Return myDockControl
        End Get

    End Property
    Public ReadOnly Property Title() As String
        Get
            Return myDockControl.Text
        End Get
    End Property

    '####################################################################################################
    Public Event UpdateChecksumEvent(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Setting a new mode first hides the editor and shows it again only for Hex, so every other
    ''' mode leaves it hidden; assigning the current mode changes nothing.
    ''' </summary>
    Property HexDataViewMode() As BxTunerViewMode
        Set(ByVal value As BxTunerViewMode)
            If value = mHexDataViewMode Then Return
            mHexDataViewMode = value
            HexEditor.Visible = False
            Select Case mHexDataViewMode
                Case BxTunerViewMode.Hex
                    HexEditor.Visible = True
            End Select
        End Set
        Get
            Return Me.mHexDataViewMode
        End Get
    End Property

    '####################################################################################################
    Private Sub InitializeDocument()
        HexEditor = BxHexeditor1
        Me.Dock = DockStyle.Fill
        HexEditor.Focus()
    End Sub

    ''' <summary>
    ''' The editor is wired before the page is stored, because UpdateDocumentTabText reads
    ''' HexEditor.IsModified without a null check and builds a caption only once a page exists.
    ''' </summary>
    Public Sub New(ByVal page As TabPage)
        MyBase.New()
        InitializeComponent()
        InitializeDocument()
        myDockControl = page
        UpdateDocumentTabText()
    End Sub

    '####################################################################################################
    Property BytesPerBlock() As Integer
        Get
            Return mBytesPerBlock
        End Get
        Set(ByVal value As Integer)
            If value = mBytesPerBlock Then Exit Property
            ' Only 0, 1, 2, 3, 4 and 8 are accepted, with 0 handled like 1; any other count, such
            ' as 5, throws before the cache changes.
            Select Case value
                Case 0, 1
                    Call New BxChangeBytesPerBlockCommand(HexEditor, BxWordLength.Int8).Execute()
                Case 2
                    Call New BxChangeBytesPerBlockCommand(HexEditor, BxWordLength.Int16).Execute()
                Case 3
                    Call New BxChangeBytesPerBlockCommand(HexEditor, BxWordLength.Int24).Execute()
                Case 4
                    Call New BxChangeBytesPerBlockCommand(HexEditor, BxWordLength.Int32).Execute()
                Case 8
                    Call New BxChangeBytesPerBlockCommand(HexEditor, BxWordLength.Int64).Execute()
                Case Else
                    Throw New ArgumentOutOfRangeException("BytesPerBlock")
            End Select
            ' The cache takes the editor's reported word size rather than the requested number.
            mBytesPerBlock = HexEditor.BytesPerWord
        End Set
    End Property
    Property Endian() As BxByteOrder
        Get
            Return HexEditor.ByteOrder
        End Get
        Set(ByVal value As BxByteOrder)
            HexEditor.ByteOrder = value
        End Set
    End Property
    '####################################################################################################
    '' fires an update checksums request to the "Editor"
    Friend Sub UpdateChecksums()
        RaiseEvent UpdateChecksumEvent(Me, EventArgs.Empty)
    End Sub

    '####################################################################################################
    Public Sub AutoSizeHeight(ByVal enabled As Boolean)
        mAutoSizeHeight = enabled
        Dim min As ULong = 0
        ' Largest unsigned word value: 2 bytes per word gives 256^2 - 1 = 65535, and 8 or more
        ' bytes uses ULong.MaxValue so the power is not converted.
        Dim max As ULong = If(HexEditor.BytesPerWord >= 8, ULong.MaxValue, CULng(Math.Pow(2 ^ 8, HexEditor.BytesPerWord) - 1))
        ' The start byte is clamped to the last byte, then divided down to a word index; start 10
        ' with 4 bytes per word gives word 2.
        Dim startWord As Long = CLng(Int(CDbl(Math.Min(HexEditor.SelectionManager.SelectionStartOffsetBased, HexEditor.Document.ByteCount - 1L)) / CDbl(HexEditor.BytesPerWord)))
        ' Math.Round rounds halves to even, so a 10-byte selection with 4 bytes per word gives
        ' 2.5, which becomes 2 words.
        Dim selectedWordsCount As Integer = CInt(Math.Min(Math.Round(HexEditor.SelectionManager.SelectionLengthOffsetBased / HexEditor.BytesPerWord), Integer.MaxValue))
        ' With auto-sizing on and at least one word selected, min and max are swapped to opposite
        ' extremes so the loop narrows them to the selection's smallest and largest values;
        ' otherwise the bars span 0 to max.
        If mAutoSizeHeight And selectedWordsCount > 0 Then
            min = max
            max = 0
            Dim wordValues(selectedWordsCount - 1) As ULong
            HexEditor.Document.ReadWords(startWord, wordValues, 0, selectedWordsCount, False)
            For i As Integer = 0 To wordValues.Length - 1
                min = Math.Min(min, wordValues(i))
                max = Math.Max(max, wordValues(i))
            Next
        End If
        HexEditor.MinimumBarValue = min
        HexEditor.MaximumBarValue = max
    End Sub

    '####################################################################################################
    Public Sub HexEditorModified(ByVal sender As Object, ByVal e As EventArgs) Handles HexEditor.IsModifiedChanged
        UpdateDocumentTabText()
    End Sub
    Friend Sub UpdateDocumentTabText()
        If myDockControl IsNot Nothing Then
            Dim title As String
            If HexEditor IsNot Nothing AndAlso Not String.IsNullOrEmpty(HexEditor.FileName) Then
                title = New System.IO.FileInfo(HexEditor.FileName).Name
            Else
                ' Removing the "*" marker and the pad characters from the current caption stops
                ' repeated calls from stacking them.
                title = myDockControl.Text.Replace("*", "").Trim()
                title = title.Replace("¤", "")
            End If
            title &= New String("¤"c, 5)
            If BxOSInfo.IsMacOS Then title = String.Format("{0}{1}{0}", New String("¤"c, 2), title)
            ' For example, a modified file "dump.bin" becomes "* dump.bin¤¤¤¤¤", and the tooltip
            ' shows the full path.
            If HexEditor.IsModified Then title = "* " & title
            myDockControl.Text = title
            myDockControl.ToolTipText = HexEditor.FileName
        End If
    End Sub

    ''' <summary>
    ''' Both focus overrides hand focus on to the embedded editor so keyboard input reaches it when
    ''' the document is entered.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        HexEditor.Focus()
    End Sub
    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        MyBase.OnEnter(e)
        HexEditor.Focus()
    End Sub

End Class
End Namespace
