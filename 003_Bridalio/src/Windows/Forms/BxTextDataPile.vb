' Stacks text data views vertically. The first view is shown in full at the top, and a second is
' shown in full below it when there are exactly two. With three or more, each view after the first
' appears only as an indented link label whose text comes from the GetLinkTextForObject event.
' Clicking such a label brings its view to the front, and the add link at the bottom appends a new
' view. Add, Remove, resizing and text changes in a view all call LayoutAll, which recomputes
' ContentHeight.
Imports System.ComponentModel

Namespace Windows.Forms

    Partial Public Class BxTextDataPile
        Inherits UserControl

        Public Event CreateNewDataView As EventHandler(Of TextDataViewEventArgs)
        Public Event GetLinkTextForObject As EventHandler(Of GetLinkTextOfDataViewEventArgs)
        Public Event ContentHeightChanged As EventHandler
        Public Event ElementRemoved As EventHandler(Of TextDataViewEventArgs)
        Public Event ElementChanged As EventHandler(Of TextDataViewEventArgs)

        ''' <summary>
        ''' Ordered views; index 0 is the one shown in full at the top, and Add keeps the list free
        ''' of duplicates.
        ''' </summary>
        Private myTextDataCollection As New List(Of BxTextDataView)
        ''' <summary>
        ''' Link labels built by the last LayoutAll. They and their fonts belong to this control and
        ''' are disposed on the next rebuild.
        ''' </summary>
        Private myLinkLabelList As New List(Of BxLinkLabel)
        Private myPileHeight As Integer
        Private myContentHeight As Integer

        Public Property PileHeight() As Integer
            Get
                Return myPileHeight
            End Get
            Set(ByVal value As Integer)
                myPileHeight = value
            End Set
        End Property

        Public Property ContentHeight As Integer
            Get
                Return myContentHeight
            End Get
            Private Set(ByVal value As Integer)
                ' ContentHeightChanged is raised only on an actual change, so repeated layouts at
                ' the same height raise nothing.
                If myContentHeight <> value Then
                    myContentHeight = value
                    RaiseEvent ContentHeightChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

#Region "Change Layout"

        ''' <summary>
        ''' Erzeugt den Text eines neuen Labels, der Text kommt typischer weise 
        ''' vom erzeugenden Dataview.
        ''' </summary>
        Protected Overridable Function GetLinkText(ByVal aDataView As BxTextDataView) As String
            ' The event args carry the view to handlers, which set Text; the method returns Text
            ' as the handlers leave it.
            Dim data As New GetLinkTextOfDataViewEventArgs(aDataView)
            RaiseEvent GetLinkTextForObject(Me, data)
            Return data.Text
        End Function

        ''' <summary>
        ''' Rebuilds the child controls from scratch, computing positions top-down in
        ''' currentPositionY. Example with three views, a 100-pixel first view and a 20-pixel add
        ''' link: first view 0–100, labels at 100 and 120, a gap of 10, add link at 150,
        ''' ContentHeight 170.
        ''' </summary>
        Private Sub LayoutAll()
            Dim layoutControll As New List(Of Control)

            Me.SuspendLayout()
            Me.Controls.Clear()
            Dim currentPositionY As Integer = 0 ' Neue bottom Position
            Dim firstElement As BxTextDataView = Nothing
            Dim secondElement As BxTextDataView = Nothing

            If myTextDataCollection.Count > 0 Then
                firstElement = myTextDataCollection(0)
                firstElement.Width = Me.Width
                firstElement.Location = Point.Empty
                currentPositionY = firstElement.Bounds.Bottom
                layoutControll.Add(firstElement)
            End If

            ' With exactly two views, the second is shown in full directly below the first, and no
            ' link labels are built.
            If myTextDataCollection.Count = 2 Then
                secondElement = myTextDataCollection(1)
                secondElement.Location = New Point(0, firstElement.Bounds.Bottom)
                secondElement.Width = Me.Width
                currentPositionY += secondElement.Height
                layoutControll.Add(secondElement)

            Else
                ' For zero, one, or three or more views, the previous labels are unhooked and
                ' disposed before new ones are built.
                For Each oldLabel As BxLinkLabel In myLinkLabelList
                    RemoveHandler oldLabel.Click, AddressOf ItemLabelClicked
                    ' Each label was given a Font created in this method, so that font is taken
                    ' before the label is disposed and is disposed too.
                    Dim oldFont As Font = oldLabel.Font
                    oldLabel.Dispose()
                    oldFont.Dispose()
                Next
                myLinkLabelList.Clear()
                For listCount As Integer = 1 To myTextDataCollection.Count - 1
                    Dim newLabel As New BxLinkLabel()
                    newLabel.ForeColor = Color.White
                    newLabel.LinkColor = Color.FromArgb(&HFF, 15, 15, 15)
                    newLabel.Font = New Font(newLabel.Font, FontStyle.Regular)
                    Dim regularFont As Font = newLabel.Font
                    newLabel.AutoHideUnderline = True
                    ' AutoHideUnderline gives the label a font of its own, so the one made above is dropped.
                    If newLabel.Font IsNot regularFont Then regularFont.Dispose()
                    newLabel.AutoSize = False
                    newLabel.Tag = myTextDataCollection(listCount)
                    newLabel.Text = GetLinkText(myTextDataCollection(listCount))
                    ' Labels take the add link's height, so every row has the same pitch.
                    newLabel.Height = myNewLinkLabel.Height
                    newLabel.Width = Me.Width - 24
                    newLabel.Location = New Point(24, currentPositionY)
                    currentPositionY += newLabel.Height
                    AddHandler newLabel.Click, AddressOf ItemLabelClicked
                    myLinkLabelList.Add(newLabel)
                    layoutControll.Add(newLabel)
                Next

            End If

            ' Half the add link's height separates it from the content above. With no views it
            ' sits at the top with no gap.
            If currentPositionY > 0 Then
                currentPositionY += myNewLinkLabel.Height \ 2
            End If
            myNewLinkLabel.Location = New Point(24, currentPositionY)
            myNewLinkLabel.Width = Me.Width - 24
            layoutControll.Add(myNewLinkLabel)
            currentPositionY += myNewLinkLabel.Height
            Me.ContentHeight = currentPositionY

            ' With AutoSize the control fits its content; otherwise only ContentHeight reports the
            ' height it needs.
            If Me.AutoSize Then
                Me.Height = myContentHeight
            End If

            Me.Controls.AddRange(layoutControll.ToArray())
            Me.ResumeLayout()

        End Sub

#End Region


#Region "DefaultLabel-Text"

        Public Property AddLabelText() As String
            Get
                Return myNewLinkLabel.Text
            End Get
            Set(ByVal value As String)
                myNewLinkLabel.Text = value
            End Set
        End Property

        <Description("Wählt einen lokalisierten String")> _
        <Editor(GetType(DesignerStringEditor), GetType(System.Drawing.Design.UITypeEditor))> _
        <DisplayName("TextStringID")> _
        Public Property AddLabelTextStringID() As Integer
            Get
                Return myNewLinkLabel.TextStringID
            End Get
            Set(ByVal value As Integer)
                myNewLinkLabel.TextStringID = value
            End Set
        End Property

#End Region


#Region "Behandlung von DataView (Pair / Items)"

        Public Sub ItemDeleteClicked(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As BxTextDataView = sender
            ' Removal happens only after the user answers Yes.
            If MsgBox("Sind Sie sicher, dass dieser Eintrag gelöscht werden soll?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = vbYes Then
                Remove(item)
            End If
        End Sub

        Private Sub ItemLabelClicked(ByVal sender As Object, ByVal e As EventArgs)
            ' Moving the clicked view to index 0 makes it the one shown in full; the former first
            ' view becomes a link label on the next layout.
            Dim aDataView As BxTextDataView = DirectCast(sender, BxLinkLabel).Tag
            myTextDataCollection.Remove(aDataView)
            myTextDataCollection.Insert(0, aDataView)
            ' Deferred, as the layout disposes the clicked label, which is still handling its click.
            Me.BeginInvoke(New MethodInvoker(AddressOf LayoutAll))
        End Sub

        Private Sub PresentationTextChanged(ByVal sender As Object, ByVal e As EventArgs)
            LayoutAll()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
            MyBase.OnResize(e)
            LayoutAll()
        End Sub

        Public Sub Remove(ByVal aDataView As BxTextDataView)
            ' Views not in the list are ignored, so a second Remove raises no event. Handlers are
            ' detached first, so the removed view no longer triggers layouts or change events.
            If myTextDataCollection.Contains(aDataView) Then
                RemoveHandler aDataView.DeleteClicked, AddressOf ItemDeleteClicked
                RemoveHandler aDataView.PresentationTextChanged, AddressOf PresentationTextChanged
                RemoveHandler aDataView.DataChanged, AddressOf onElementChanged
                myTextDataCollection.Remove(aDataView)
                LayoutAll()
                RaiseEvent ElementRemoved(Me, New TextDataViewEventArgs(aDataView))
            End If
        End Sub

        Public Sub Add(ByVal aDataView As BxTextDataView)
            If Not myTextDataCollection.Contains(aDataView) Then
                myTextDataCollection.Add(aDataView)
                AddHandler aDataView.DeleteClicked, AddressOf ItemDeleteClicked
                AddHandler aDataView.PresentationTextChanged, AddressOf PresentationTextChanged
                AddHandler aDataView.DataChanged, AddressOf onElementChanged

                LayoutAll()
            End If
        End Sub

#End Region

        ''' <summary>
        ''' LayoutAll runs after designer setup so the add link is placed and ContentHeight is set
        ''' before any view is added.
        ''' </summary>
        Public Sub New()
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()
            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
            LayoutAll()
        End Sub


        Private Sub onElementChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As BxTextDataView = sender
            RaiseEvent ElementChanged(Me, New TextDataViewEventArgs(item))
        End Sub


        ''' <summary>
        ''' A CreateNewDataView handler may supply the view by setting data.View; if none does, a
        ''' plain BxTextDataView is created.
        ''' </summary>
        Protected Overridable Function CreateDataView() As BxTextDataView
            Dim data As New TextDataViewEventArgs()
            RaiseEvent CreateNewDataView(Me, data)

            Dim result As BxTextDataView
            If data.View IsNot Nothing Then
                ' Das Ereignis behandelt die Erzeugung und hat ein Element erzeugt
                result = data.View
            Else
                result = New BxTextDataView()
            End If
            Return result

        End Function

        ''' <summary>
        ''' The new view is appended last, so it appears in full only as the first or second view,
        ''' otherwise as a link label.
        ''' </summary>
        Private Sub onAddClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles myNewLinkLabel.LinkClicked
            Add(CreateDataView())
        End Sub

    End Class

End Namespace
