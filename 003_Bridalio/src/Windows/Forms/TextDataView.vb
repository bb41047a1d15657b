' Provides a base user control that shows a data value as formatted rich text, plus event-argument
' types carrying such a view. Subclasses supply the text, formatting, link text and edit dialog
' through the overridable members; the base versions return placeholders. Clicking the edit
' picture or double-clicking the text opens the dialog, and on OK the subclass takes the result
' before RefreshTextView rebuilds the text, resizes the control to its content and raises
' PresentationTextChanged. Edit and delete buttons show only while the text box has focus.
Namespace Windows.Forms
<Runtime.InteropServices.ComVisible(True)> _
Public Class TextDataViewEventArgs
    Inherits EventArgs
    Private myTextDataView As BxTextDataView

    Public Property View() As BxTextDataView
        Get
            Return myTextDataView
        End Get
        Set(ByVal Value As BxTextDataView)
            myTextDataView = Value
        End Set
    End Property

    Public Sub New()
        ' Nothing
    End Sub

    Public Sub New(ByVal aDataView As BxTextDataView)
        myTextDataView = aDataView
    End Sub
End Class

<Runtime.InteropServices.ComVisible(True)> _
Public Class GetLinkTextOfDataViewEventArgs
    Inherits EventArgs
    Private myDataView As BxTextDataView
    Private myText As String = ""

    Public ReadOnly Property DataView() As BxTextDataView
        Get
            Return myDataView
        End Get
    End Property

    Public Property Text() As String
        Get
            Return myText
        End Get
        Set(ByVal Value As String)
            myText = Value
        End Set
    End Property

    Public Sub New(ByVal aDataView As BxTextDataView)
        myDataView = aDataView
        ' The text starts as the view's current LinkLabelText; handlers may replace it.
        myText = aDataView.LinkLabelText
    End Sub
End Class

<Runtime.InteropServices.ComVisible(True)> _
Public Class BxTextDataViewRichtextbox
    Inherits RichTextBox
End Class

<Runtime.InteropServices.ComVisible(True)> _
Public Class BxTextDataView
    Inherits System.Windows.Forms.UserControl

    Public Event DataChanged As EventHandler
    ''' <summary>
    ''' Nothing in this class calls it; subclasses raise DataChanged through it.
    ''' </summary>
    Protected Sub RaiseDataChangedEvent()
        RaiseEvent DataChanged(Me, EventArgs.Empty)
    End Sub


#Region "Properties and Events"
    Public Event IDChanged As EventHandler
    Public Event PresentationTextChanged As EventHandler
    Public Event DeleteClicked As EventHandler


    Private myTooltipText As String 'Text im Tooltip
    Public Property TooltipText() As String
        Get
            Return myTooltipText
        End Get
        Set(ByVal Value As String)
            myTooltipText = Value
            ContentToolTip.SetToolTip(ContentTextBox, Value)
        End Set
    End Property

    Private myID As Integer = 0
    Public Property ID() As Integer
        Get
            Return myID
        End Get
        Protected Set(ByVal Value As Integer)
            ' IDChanged fires only for an actual change, and the Protected setter means only
            ' subclasses assign IDs.
            If myID <> Value Then
                myID = Value
                RaiseEvent IDChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Protected Overridable Function GetDataText() As String
        Return "Platzhalter"
    End Function

    ''' <summary>Text im LinkLabel entsprechend des aktuellen Wertes.
    ''' </summary>
    Public Overridable ReadOnly Property LinkLabelText() As String
        Get
            Return "Todo: LinkLabelText überschreiben"
        End Get
    End Property

    Private myContentHeight As Integer
    Public ReadOnly Property ContentHeight() As Integer
        Get
            Return myContentHeight
        End Get
    End Property

    Private myRightBorder As Boolean
    Public Property RightBorder() As Boolean
        Get
            Return myRightBorder
        End Get
        Set(ByVal Value As Boolean)
            ' Invalidate repaints so OnPaintBackground adds or removes the border line.
            myRightBorder = Value
            Me.Invalidate()
        End Set
    End Property

    Private myIsDeleteableFlag As Boolean
    Public Property IsDeleteable() As Boolean
        Get
            Return myIsDeleteableFlag
        End Get
        Set(ByVal Value As Boolean)
            myIsDeleteableFlag = Value
        End Set
    End Property

    Protected Overridable Sub FormatDataText()
        'nothing to do
    End Sub
    Public Sub SetLineBig(ByVal aLineNumber As Integer)
        ' aLineNumber must be a valid index into Lines, otherwise the array access throws. The
        ' line is selected, enlarged to 18 pt keeping its style, and the selection is then
        ' collapsed to the start.
        Dim startIndex As Integer = ContentTextBox.GetFirstCharIndexFromLine(aLineNumber)
        Dim lineLength As Integer = ContentTextBox.Lines(aLineNumber).Length
        ContentTextBox.Select(startIndex, lineLength)
        ContentTextBox.SelectionFont = New Font("Calibri", 18, ContentTextBox.SelectionFont.Style, GraphicsUnit.Point)
        ContentTextBox.Select(0, 0)
    End Sub
    Public Sub RefreshTextView()
        Dim newText As String = GetDataText()
        ' Identical text skips the whole rebuild, so the height stays and no event is raised.
        If ContentTextBox.Text <> newText Then

            'Label zurücksetzen. Sonst bleibt wg. richItem etwas hängen. Refresh geht aber nicht, weil die Font nicht geupdated wird.
            ContentTextBox.Font = New Font("Calibri", 9.75!, FontStyle.Regular, GraphicsUnit.Point)

            ContentTextBox.Clear()
            ContentTextBox.Text = newText
            ' Formatting runs after the text is set and before measuring, while the height below
            ' uses the reset base font.
            FormatDataText()
            ' GetLineFromCharIndex gives the zero-based index of the last line, so this is 1.2
            ' font heights, plus one font height per further line, plus 1 and the vertical margin,
            ' then 10 more; e.g. font height 15, three lines, zero margin: 18 + 30 + 1 + 10 = 59.
            myContentHeight = CInt(1.2 * ContentTextBox.Font.Height + ContentTextBox.GetLineFromCharIndex(ContentTextBox.Text.Length + 1) * ContentTextBox.Font.Height + 1 + ContentTextBox.Margin.Vertical)
            myContentHeight += 10
            Me.Height = ContentHeight
            RaiseEvent PresentationTextChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Protected Overridable Function GetEditDialog() As Form
        Return New Form
    End Function

    Protected Overridable Sub EditFinished(ByVal theEditDialog As Form)
    End Sub
#End Region

    Private Sub EditButton_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditPictureBox.Click, ContentTextBox.DoubleClick
        Using _Form As Form = GetEditDialog()
            ' Using disposes the dialog however it closes; only OK hands it to EditFinished and
            ' refreshes the view.
            If _Form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                EditFinished(_Form)

                RefreshTextView()
            End If
        End Using
    End Sub

    Private Sub ContentTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContentTextBox.Enter
        EditPictureBox.Visible = True
        ' Delete appears only for deletable views; Leave hides both again.
        DeleteButton.Visible = IsDeleteable
    End Sub

    Private Sub ContentTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContentTextBox.Leave
        EditPictureBox.Visible = False
        DeleteButton.Visible = False
    End Sub

    Private Sub ContentTextBox_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles ContentTextBox.LinkClicked
        ' The link text is handed to the shell, which opens it with its associated program.
        System.Diagnostics.Process.Start(e.LinkText)
    End Sub

    Public Sub New()
        MyBase.New()
        ' ResizeRedraw repaints on every resize so the right border line moves with the width.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        InitializeComponent() 'This Call is required by the Designer.

        ' Runs after InitializeComponent because it needs ContentTextBox; overrides of GetDataText
        ' are called here before a subclass constructor body runs, so they must not depend on
        ' fields set there.
        RefreshTextView()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        MyBase.OnPaintBackground(e)

        If RightBorder Then
            e.Graphics.DrawLine(Pens.LightGray, Me.Width - 1, 0, Me.Width - 1, Me.Height)
        End If
    End Sub

    Private Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        ' Only notifies; removing the view is left to the handler.
        RaiseEvent DeleteClicked(Me, EventArgs.Empty)
    End Sub
End Class
End Namespace
