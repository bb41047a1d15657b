' Composite font picker made of a family list, a list of point sizes 6 to 24, and bold, italic and
' underline boxes. Every change on these controls runs FontStyleChanged, which rebuilds
' mSelectedFont from the current choices and raises SelectedFontChanged once both a family and a
' size are chosen. Setting SelectedFont pushes a font back into the controls. LanguageChanged
' fills in the checkbox captions.
Imports System.Runtime.InteropServices
Imports Bridalio.Localizer

Namespace Windows.Forms

<ComVisible(True)> _
Partial Public Class BxFontCombobox
    Implements ILanguageObserver

    Public Event SelectedFontChanged As EventHandler(Of EventArgs)

    Private mFontCombo As BxFontComboboxBase
    Private mFontSize As ComboBox
    Private mCheckBold As CheckBox
    Private mCheckItalic As CheckBox
    Private mCheckUnderline As CheckBox
    Private mSelectedFont As Font

    Public Sub New()
        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        Me.SuspendLayout()
        Me.mFontCombo = New BxFontComboboxBase
        Me.mFontCombo.Location = New System.Drawing.Point(8, 8)
        ' The width minus 16 covers two 8-pixel margins, and minus 80 covers the 76-pixel size box
        ' plus a 4-pixel gap; at Width 300 the family list spans 8 to 212 and the size box 216 to
        ' 292.
        Me.mFontCombo.Size = New Size(Me.Width - 16 - 80, Me.mFontCombo.Height)
        Me.mFontCombo.Populate(True)
        Me.mFontCombo.DropDownStyle = ComboBoxStyle.DropDownList

        Me.mFontSize = New System.Windows.Forms.ComboBox
        Me.mFontSize.Bounds = New Rectangle(Me.mFontCombo.Right + 4, mFontCombo.Top, 76, mFontCombo.Height)
        ' Nineteen entries with upper bound 18, holding the strings "6" through "24", so an item's
        ' index equals its point size minus 6.
        Dim size(18) As String
        For i As Integer = 0 To size.GetUpperBound(0)
            size(i) = (i + 6).ToString
        Next
        Me.mFontSize.BeginUpdate()
        Me.mFontSize.Items.AddRange(size)
        Me.mFontSize.EndUpdate()
        Me.mFontSize.DropDownStyle = ComboBoxStyle.DropDownList

        Me.mCheckBold = New System.Windows.Forms.CheckBox
        Me.mCheckItalic = New System.Windows.Forms.CheckBox
        Me.mCheckUnderline = New System.Windows.Forms.CheckBox
        mCheckBold.Location = New System.Drawing.Point(Me.mFontCombo.Left, mFontCombo.Bottom + 4)
        mCheckItalic.Location = New System.Drawing.Point(Me.mCheckBold.Right, mFontCombo.Bottom + 4)
        mCheckUnderline.Location = New System.Drawing.Point(Me.mCheckItalic.Right, mFontCombo.Bottom + 4)
        mCheckBold.AutoSize = True
        mCheckItalic.AutoSize = True
        mCheckUnderline.AutoSize = True


        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.mFontCombo, Me.mFontSize, Me.mCheckBold, Me.mCheckItalic, Me.mCheckUnderline})
        Me.ResumeLayout()

        ' The handlers are attached only after all controls are set up, so the setup steps above
        ' never run FontStyleChanged.
        AddHandler mCheckBold.Click, AddressOf FontStyleChanged
        AddHandler mCheckItalic.Click, AddressOf FontStyleChanged
        AddHandler mCheckUnderline.Click, AddressOf FontStyleChanged
        AddHandler mFontCombo.SelectedIndexChanged, AddressOf FontStyleChanged
        AddHandler mFontSize.SelectedIndexChanged, AddressOf FontStyleChanged
    End Sub

    Public Property SelectedFont() As Font
        Get
            Return mSelectedFont
        End Get
        Set(ByVal value As Font)
            ' Setting the family or size can raise SelectedFontChanged through FontStyleChanged,
            ' while setting Checked raises no Click. The last lines therefore store the given font
            ' itself and raise the event for it.
            If value Is Nothing OrElse value Is mSelectedFont Then Return

            SelectedFontFamily = value.FontFamily

            ' CInt rounds to a whole size, so 12.25 becomes 12 and index 6 selects "12"; sizes
            ' outside 6 to 24 fall outside the list and leave the previous size selected.
            Dim size As Integer = CInt(value.Size)
            size -= 6
            If size >= 0 AndAlso size < Me.mFontSize.Items.Count Then
                Me.mFontSize.SelectedIndex = size
            End If

            Me.mCheckBold.Checked = (value.Style And FontStyle.Bold) = FontStyle.Bold
            Me.mCheckItalic.Checked = (value.Style And FontStyle.Italic) = FontStyle.Italic
            Me.mCheckUnderline.Checked = (value.Style And FontStyle.Underline) = FontStyle.Underline

            mSelectedFont = value
            OnSelectedFontChanged(EventArgs.Empty)
        End Set
    End Property

    Public Property SelectedFontFamily() As FontFamily
        Get
            Return Me.mFontCombo.SelectedFamily
        End Get
        Set(ByVal value As FontFamily)
            Me.mFontCombo.SelectedFamily = value
        End Set
    End Property

    Private Sub FontStyleChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Starts from Regular and ORs in each checked style, so checking bold and underline gives
        ' Bold Or Underline.
        Dim style As FontStyle = FontStyle.Regular
        If Me.mCheckBold.Checked Then
            style = style Or FontStyle.Bold
        End If
        If Me.mCheckItalic.Checked Then
            style = style Or FontStyle.Italic
        End If
        If Me.mCheckUnderline.Checked Then
            style = style Or FontStyle.Underline
        End If

        ' No font is built until both a family and a size exist; before that no event is raised
        ' and SelectedFont keeps its previous value.
        If Not (mFontCombo.SelectedFamily Is Nothing) AndAlso Me.mFontSize.SelectedIndex > -1 Then
            ' The selected item is a string such as "14", which CInt turns into the point size.
            mSelectedFont = New Font(Me.mFontCombo.SelectedFamily, CInt(Me.mFontSize.SelectedItem), style, GraphicsUnit.Point)
            OnSelectedFontChanged(EventArgs.Empty)
        End If
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' A resize can arrive before the constructor has created the child controls, so the layout
        ' waits until both exist.
        If Me.mFontCombo Is Nothing OrElse Me.mFontSize Is Nothing Then Return

        Me.mFontCombo.Size = New Size(Me.Width - 16 - 80, Me.mFontCombo.Height)
        Me.mFontSize.Bounds = New Rectangle(Me.mFontCombo.Right + 4, mFontCombo.Top, 76, mFontCombo.Height)
    End Sub

    Protected Overridable Sub OnSelectedFontChanged(ByVal e As EventArgs)
        RaiseEvent SelectedFontChanged(Me, e)
    End Sub

    ''' <summary>
    ''' The checkbox captions stay empty until this runs; each call reads them again from
    ''' StringProvider.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        mCheckBold.Text = StringProvider.Strings.Fonts.Bold
        mCheckItalic.Text = StringProvider.Strings.Fonts.Italic
        mCheckUnderline.Text = StringProvider.Strings.Fonts.Underline
    End Sub
End Class

End Namespace
