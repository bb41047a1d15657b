' Describes one header column of the fast grid: its bounds, sortability, hover state, neighbouring
' columns and caption, and it paints the header through the grid's renderer. The caption is either
' set directly or looked up by string ID from StringProvider. Each column registers itself with
' StringProvider on construction, so a language change refreshes the caption. Changes to text or
' state invalidate the column's area on the grid, and changes to bounds go to the grid's column
' collection. Attaching the column to a grid sets its height to the themed header height.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Runtime.InteropServices
Imports Bridalio.Localizer

Namespace Windows.Forms

    <ComVisible(True)> _
    Public Class FastColumn
        Inherits FastGridElementWithBounds
        Implements Localizer.ILanguageObserver


        ''' <summary>
        ''' Only read when the caption is looked up by ID, so changing it alone does not refresh the
        ''' text until StringIDS or the language changes.
        ''' </summary>
        Private myWithColon As Boolean
        <Category("Lokalisierung")> _
        <DefaultValue(False)> _
        Public Property WithColon() As Boolean
            Get
                Return myWithColon
            End Get
            Set(ByVal value As Boolean)
                myWithColon = value
            End Set
        End Property

        Private myStringID As Integer = -1

        <Category("Lokalisierung")> _
        <DisplayName("String ID")> _
        <Description("Wählt einen lokalisierten String")> _
        <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> _
        <DefaultValue(-1)> _
        Public Property StringIDS() As Integer
            Get
                Return myStringID
            End Get
            Set(ByVal value As Integer)
                ' Only a different ID triggers a lookup. LanguageChanged then replaces the caption
                ' when the new ID is 0 or above, while setting -1 keeps the current text.
                If Not myStringID = value Then
                    myStringID = value
                    LanguageChanged(Me)
                End If
            End Set
        End Property

        Friend _sortable As Boolean = True

        <System.ComponentModel.DefaultValue(GetType(Boolean), "True")> _
        Public Property IsSortable() As Boolean
            <System.Diagnostics.DebuggerStepThrough()> _
            Get
                Return _sortable
            End Get
            <System.Diagnostics.DebuggerStepThrough()> _
            Set(ByVal value As Boolean)
                _sortable = value
            End Set
        End Property

        ''' <summary>
        ''' Both neighbour links can only be assigned from inside the assembly; outside code reads
        ''' them through PreviousColumn and NextColumn.
        ''' </summary>
        Friend _previousColumn As FastColumn
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property PreviousColumn() As FastColumn
            <System.Diagnostics.DebuggerStepThrough()> _
            Get
                Return _previousColumn
            End Get
        End Property


        Friend _nextColumn As FastColumn
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property NextColumn() As FastColumn
            <System.Diagnostics.DebuggerStepThrough()> _
            Get
                Return _nextColumn
            End Get
        End Property

        Private mState As BxState = BxState.Normal
        <Browsable(False)> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property State() As BxState
            <DebuggerStepThrough()> _
            Get
                Return mState
            End Get
            <DebuggerStepThrough()> _
            Friend Set(ByVal value As BxState)
                ' Only code in the assembly can set the state, and an unchanged value is ignored
                ' so no repaint is requested.
                If mState <> value Then
                    mState = value
                    OnStateChanged()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Height, X, Y and Bounds are shadowed only to hide them from the designer and property
        ''' grid. Each forwards to the base property, so OnBoundsChanged still fires on change.
        ''' </summary>
        <Browsable(False)> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Shadows Property Height() As Integer
            Get
                Return MyBase.Height
            End Get
            Set(ByVal value As Integer)
                MyBase.Height = value
            End Set
        End Property

        <Browsable(False)> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Shadows Property X() As Integer
            Get
                Return MyBase.X
            End Get
            Set(ByVal value As Integer)

                MyBase.X = value

            End Set
        End Property

        <Browsable(False)> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Shadows Property Y() As Integer
            Get
                Return MyBase.Y
            End Get
            Set(ByVal value As Integer)

                MyBase.Y = value

            End Set
        End Property

        <Browsable(False)> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Shadows Property Bounds() As Rectangle
            Get
                Return MyBase.Bounds
            End Get
            Set(ByVal value As Rectangle)

                MyBase.Bounds = value

            End Set
        End Property

        ''' <summary>
        ''' -1 means no image, and any value above -1 reserves room for a 16-pixel icon in
        ''' TextBounds.
        ''' </summary>
        Private mImageIndex As Integer = -1
        Public Property ImageIndex() As Integer
            Get
                Return mImageIndex
            End Get
            Set(ByVal value As Integer)
                mImageIndex = value
            End Set
        End Property

        Private mImage As Drawing.Image
        <Browsable(False)> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public ReadOnly Property TextBounds() As Rectangle
            <DebuggerStepThrough()> _
            Get
                ' Example: with Bounds (0, 0, 100, 20), an image gives (16, 0, 84, 20) and no
                ' image gives (2, 0, 98, 20).
                If ImageIndex > -1 Then
                    Return New Rectangle(Bounds.X + 16, Bounds.Y, Bounds.Width - 16, Bounds.Height)
                End If

                Return New Rectangle(Bounds.X + 2, Bounds.Y, Bounds.Width - 2, Bounds.Height)
            End Get
        End Property

        <Browsable(False)> _
        Public ReadOnly Property ImageBounds() As Rectangle
            <DebuggerStepThrough()> _
            Get
                Return New Rectangle(Bounds.X + 1, Bounds.Y + 1, 16, 16)
            End Get
        End Property

        Private myName As String = "Column"
        Public Property Name() As String
            Get
                Return myName
            End Get
            Set(ByVal value As String)
                myName = value
            End Set
        End Property

        Private _text As String
        Public Property Text() As String
            Get
                Return Me._text
            End Get
            Set(ByVal value As String)
                If Not value = Me._text Then
                    Me._text = value
                    Me.OnTextChanged()
                End If
            End Set
        End Property

        Protected Overrides Sub OnBoundsChanged()
            ' A column without a grid only stores its new bounds. Once it is attached, the column
            ' collection's UpdateBoundsOfItems is called with 0 as its start.
            If Grid IsNot Nothing Then
                Grid.Columns.UpdateBoundsOfItems(0)
            End If
        End Sub

        Protected Overridable Sub OnStateChanged()
            If Grid IsNot Nothing Then
                Grid.Invalidate(_bounds)
            End If
        End Sub

        Protected Overrides Sub OnGridChanged()
            If Grid IsNot Nothing Then

                Using g As Drawing.Graphics = Grid.CreateGraphics

                    ' Setting Height goes through OnBoundsChanged, so the column collection is
                    ' updated right after the themed height is applied. The Using block disposes
                    ' the Graphics from CreateGraphics.
                    Me.Height = FastColumn.GetDefaultHeaderHeight(g)

                End Using

            End If
        End Sub
        ''' <summary>
        ''' Returns 20 pixels unless visual styles are supported, are enabled by the user and define
        ''' a normal header item. In that case the theme's true part-size height for that element is
        ''' used instead.
        ''' </summary>
        Public Shared Function GetDefaultHeaderHeight(ByVal context As Drawing.IDeviceContext) As Integer

            Dim h As Integer = 20

            If System.Windows.Forms.VisualStyles.VisualStyleInformation.IsSupportedByOS AndAlso _
                    System.Windows.Forms.VisualStyles.VisualStyleInformation.IsEnabledByUser AndAlso _
                    System.Windows.Forms.VisualStyles.VisualStyleRenderer.IsElementDefined(VisualStyles.VisualStyleElement.Header.Item.Normal) Then

                Dim renderer As VisualStyles.VisualStyleRenderer = New System.Windows.Forms.VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Header.Item.Normal)
                h = renderer.GetPartSize(context, System.Windows.Forms.VisualStyles.ThemeSizeType.[True]).Height

            End If
            Return h
        End Function

        Public Overrides Sub Draw(ByVal context As RenderingContext, ByVal clip As Rectangle, ByVal translation As Point)

            ' The container saves the graphics state, so the translation below does not carry over
            ' into whatever is drawn after this header.
            Dim gContainer As Drawing2D.GraphicsContainer = context.Graphics.BeginContainer ' Alle Zustände in den Container verpacken

            context.Graphics.TranslateTransform(translation.X, translation.Y)

            Dim glyphOrder As SortOrder = SortOrder.None

            ' A glyph is drawn only for the column the grid sorts by. Any sorting order other than
            ' Ascending, None included, gives the descending glyph.
            If Grid IsNot Nothing AndAlso Grid.SortedColumnIndex = Grid.Columns.IndexOf(Me) Then
                If Grid.SortingOrder = SortOrder.Ascending Then
                    glyphOrder = SortOrder.Ascending
                Else
                    glyphOrder = SortOrder.Descending
                End If
            End If


            ' Achtung! Hier die Tatsächliche Breite zur vollen Renderfläche erwenden.
            Dim headerBounds As Rectangle = Bounds

            ' Die untere Kante befindet sich außerhalb der Render-Area und muss +1 angepasst werden. 
            headerBounds.Height = headerBounds.Height + 1

            ' The renderer receives the column together with its State, so the hot look set by
            ' OnMouseMove appears here.
            context.Renderer.DrawColumnHeader(context.Graphics, Me, headerBounds, State, glyphOrder)

            context.Graphics.EndContainer(gContainer)

        End Sub


        Public Sub New()
            Me.New("Column", 100)
        End Sub

        Public Sub New(ByVal titleText As String, ByVal width As Integer)
            Me.Text = titleText
            Dim h As Integer = 20
            ' Grid has not been assigned at this point, so the header starts 20 pixels high until
            ' OnGridChanged applies the themed height.
            If Grid IsNot Nothing Then
                Using g As Drawing.Graphics = Grid.CreateGraphics
                    h = GetDefaultHeaderHeight(g)
                End Using
            End If
            ' Writing _bounds directly sets the size without calling OnBoundsChanged, so
            ' construction never touches a grid's column collection.
            _bounds.Size = New Size(width, h)

            StringProvider.AddLanguageObserver(Me)
        End Sub

        Public Sub New(ByVal stringID As Integer, ByVal width As Integer)
            ' The first caption is fetched without a colon. The field is then set directly, which
            ' bypasses the StringIDS setter, so no second lookup runs.
            Me.New(StringProvider.GetStringByID(stringID, False), width)
            myStringID = stringID
        End Sub


        Protected Overridable Sub OnTextChanged()
            If Me.Grid IsNot Nothing Then
                Me.Grid.Invalidate(_bounds)
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Only one column is hot at a time: the previously hot one goes back to Normal before
            ' this one becomes Hot, and each State change repaints its column. Grid must already
            ' be set here, because it is used without a check.
            If Not Grid.HotColumn Is Nothing AndAlso Not Grid.HotColumn Is Me Then
                Grid.HotColumn.State = BxState.Normal
            End If
            Me.State = BxState.Hot
            Grid.HotColumn = Me

        End Sub

        Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
            ' A caption set as plain text stays as it is. Only a non-negative ID causes a lookup,
            ' and that lookup applies the current WithColon setting.
            If myStringID >= 0 Then
                Me.Text = StringProvider.GetStringByID(StringIDS, WithColon)
            End If
        End Sub
    End Class

End Namespace
