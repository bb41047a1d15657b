' Owner-drawn drop-down list that offers a fixed palette of named colors plus one user-defined
' entry, and reports selection changes through SelectedColorChanged. RefreshColorList builds the
' list when the window handle is created outside the designer, and again whenever the localizer
' announces a language change, so item texts come from the current string table. Setting
' SelectedColor searches the palette by ARGB. When nothing matches, it stores the value as the
' custom color and rebuilds the list so the last entry carries it. OnDrawItem paints each item as
' a swatch beside its name.
Imports Bridalio.Localizer

Namespace Windows.Forms

''' <summary>Combobox, in der Farb-Namen ausgewählt werden können.</summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxColorCombobox
    Inherits System.Windows.Forms.ComboBox
    Implements Localizer.ILanguageObserver

#Region " Variablen und Properties "
    ' Event
    Public Event SelectedColorChanged As EventHandler

    ' Liste erzeugt
    Private ColorsInitilized As Boolean

    ' Benutzerdefinierte Farbe
    Private CustomColor As Color = System.Drawing.Color.Gray


    ''' <summary>
    ''' The getter needs a selected item, because it casts SelectedItem. The list is filled only
    ''' once the handle exists.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.Browsable(False)> _
    Public Property SelectedColor() As Color
        Get
            Return CType(SelectedItem, BxColorComboboxItem).Color
        End Get
        Set(ByVal value As Color)
            ' Returns early only when an item is selected and its color is equal under Color
            ' equality, which also compares named-color state; a value with the same ARGB but a
            ' different origin falls through to the search below.
            If SelectedItem IsNot Nothing AndAlso Me.SelectedColor = value Then Return
            Dim OldIndex As Integer = SelectedIndex

            ' Finde ob die Farbe übereinstimmt
            Dim Index As Integer, Found As Boolean, ItemColor As Color
            ' Linear search stops at the first item whose alpha, red, green and blue all match, so
            ' with the default custom color Gray the palette's Gray entry wins over the custom
            ' entry at the end.
            Do While (Not Found AndAlso Index < Items.Count)
                ItemColor = DirectCast(Items(Index), BxColorComboboxItem).Color
                If ItemColor.A = value.A AndAlso ItemColor.R = value.R AndAlso _
                    ItemColor.G = value.G AndAlso ItemColor.B = value.B Then
                    SelectedIndex = Index
                    Found = True
                End If
                Index += 1
            Loop

            ' Wenn die Farbe nicht übereinstimmt, füge eine benutzerdefinierte Farbe ein
            If Not Found Then
                CustomColor = value
                RefreshColorList()
                SelectedIndex = Items.Count - 1
            End If

            ' When the match is the item already selected, assigning SelectedIndex raises no
            ' change, so the event is raised here. For example, Color.FromArgb(255, 255, 0, 0) set
            ' while Color.Red is selected fails the equality check above but finds the same index.
            If Found AndAlso SelectedIndex = OldIndex Then RaiseEvent SelectedColorChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Every index change, whether from the user, the setter or RefreshColorList, is passed on as
    ''' SelectedColorChanged.
    ''' </summary>
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        RaiseEvent SelectedColorChanged(Me, EventArgs.Empty)
    End Sub
#End Region


    Public Sub New()
        ' Owner drawing sends painting to OnDrawItem, and DropDownList rules out typed text, so
        ' the selection is always one of the items.
        Me.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        ' Registering as a language observer makes LanguageChanged rebuild the list whenever the
        ' language changes.
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>
    ''' Hidden from the property grid and from designer serialization, so item lists are not written
    ''' into form code; RefreshColorList produces the items at run time.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.Browsable(False)> _
    Public Shadows ReadOnly Property Items() As System.Windows.Forms.ComboBox.ObjectCollection
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            Return MyBase.Items
        End Get
    End Property


#Region " Überschriebene Methoden "
    ''' <summary>Überschreiben der Methode wegen der Eigentümer-gezeichneten Darstellung</summary>
    ''' <param name="e">Zu verarbeitende Argument</param>
    ''' <remarks>Die Methode überprüft die übergegbenen Argumente, um zu verhindern, dass ein NULL-Argument übergeben wird, und ruft die Implementierung der Basisklasse auf.</remarks>
    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ' Drawing requests can arrive before the list has been built for the first time, and an
        ' index of -1 arrives for an empty selection area; both are skipped.
        If Not Me.ColorsInitilized Then Exit Sub
        If (e.Index < 0 OrElse e.Index >= Items.Count) Then Exit Sub
        Dim Item As BxColorComboboxItem = DirectCast(Items(e.Index), BxColorComboboxItem)

        ' The swatch is a square as tall as the item, and the text gets the remaining width. With
        ' bounds of 200 by 16 at X 0, the text starts at X 16 with width 184, and the swatch
        ' shrinks by 2 pixels on each side to 12 by 12 at (2, 2).
        Dim TextRect As Rectangle = e.Bounds
        Dim ColorRect As Rectangle = e.Bounds
        ColorRect.Width = ColorRect.Height
        TextRect.X = ColorRect.Right
        TextRect.Width -= ColorRect.Width
        ColorRect.Inflate(-2, -2)

        ' A disabled item draws both swatch and text in the gray-text system color; a selected
        ' item gets the highlight background, others the window background.
        Dim FillColor As Color = Item.Color, TextColor As Color

        ' Bestimme ob die Farbe dunkel oder hell ist, um die Farbe des Textes zu bestimmen
        If CBool(e.State And System.Windows.Forms.DrawItemState.Disabled) Then
            TextColor = System.Drawing.SystemColors.GrayText
            FillColor = System.Drawing.SystemColors.GrayText
        ElseIf CBool(e.State And System.Windows.Forms.DrawItemState.Selected) Then
            e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
            TextColor = SystemColors.HighlightText
        Else
            e.Graphics.FillRectangle(System.Drawing.SystemBrushes.Window, e.Bounds)
            TextColor = System.Drawing.SystemColors.WindowText
        End If

        ' Zeichne das Farbe-Rechteck
        Using FillBrush As New SolidBrush(FillColor)
            e.Graphics.FillRectangle(FillBrush, ColorRect)
        End Using

        ' Zeichne ein Rahmen
        Using Pen As New Pen(Brushes.Black)
            ' The black outline is drawn after the fill, so white and transparent swatches still
            ' show their edges.
            e.Graphics.DrawRectangle(Pen, ColorRect)
        End Using

        ' Zeichne die Farbe
        Using TextBrush As New SolidBrush(TextColor), TextFont As New Font(Me.Font, FontStyle.Bold)
            e.Graphics.DrawString(Item.Text, Me.Font, TextBrush, TextRect)
        End Using
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        ' In design mode the list stays empty, so OnDrawItem draws nothing there; at run time the
        ' items exist as soon as the handle does.
        If Not Me.DesignMode Then
            RefreshColorList()
        End If
    End Sub
#End Region

#Region " Public Funktionen "

    ''' <summary>
    ''' Rebuilds all 18 entries in a fixed order, with texts from the string table; the custom entry
    ''' is always last, which the SelectedColor setter relies on.
    ''' </summary>
    Public Sub RefreshColorList()
        ' Behalte die Position bei
        Dim CurrentIndex As Integer = Math.Max(SelectedIndex, 0)

        ' Leere die Liste und beginne mit neuen Strings
        BeginUpdate()
        ' BeginUpdate and EndUpdate suspend redrawing while the items are replaced. Clearing drops
        ' the selection, so the index saved beforehand is reapplied afterwards, with -1 becoming
        ' 0, the first entry.
        MyBase.Items.Clear()
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.Black, System.Drawing.Color.Black))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.White, System.Drawing.Color.White))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.Transparent, System.Drawing.Color.Transparent))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.Red, System.Drawing.Color.DarkRed))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.Green, System.Drawing.Color.Green))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.Olive, System.Drawing.Color.Olive))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.NavyBlue, System.Drawing.Color.Navy))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.Violet, System.Drawing.Color.Violet))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.Teal, System.Drawing.Color.Teal))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.LightGray, System.Drawing.Color.LightGray))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.Gray, System.Drawing.Color.Gray))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.Red, System.Drawing.Color.Red))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.YellowGreen, System.Drawing.Color.YellowGreen))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.Yellow, System.Drawing.Color.Yellow))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.Blue, System.Drawing.Color.Blue))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.Magenta, System.Drawing.Color.Magenta))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Colors.Cyan, System.Drawing.Color.Cyan))
        MyBase.Items.Add(New BxColorComboboxItem(StringProvider.Strings.Common.Custom, Me.CustomColor))
        EndUpdate()

        ' Guards a saved index that lies beyond the rebuilt list by falling back to the first
        ' entry.
        If CurrentIndex >= Items.Count Then
            SelectedIndex = 0
        Else
            SelectedIndex = CurrentIndex
        End If

        ' Jetzt sind die Farben da
        ColorsInitilized = True
    End Sub
#End Region

    ''' <summary>
    ''' Called by the localizer after a language switch; rebuilding renews every item text while
    ''' keeping the selected position.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        RefreshColorList()
    End Sub

End Class

''' <summary>
''' Plain holder that pairs a display text with a color; ToString returns the text, which the base
''' combo box uses as the item's string.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxColorComboboxItem
    Private mText As String
    Private mColor As Color

    Public Property Text() As String
        Get
            Return mText
        End Get
        Set(ByVal value As String)
            mText = value
        End Set
    End Property

    Public Property Color() As Color
        Get
            Return mColor
        End Get
        Set(ByVal value As Color)
            mColor = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return mText
    End Function

    ''' <summary>
    ''' The parameterless constructor leaves Text as Nothing and Color as Color.Empty.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal text As String, ByVal color As Color)
        mText = text
        mColor = color
    End Sub
End Class
End Namespace
