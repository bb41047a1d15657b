' Presents one removable file entry by wrapping a file chooser and three number boxes behind the
' file-choice interface. Path, checksum algorithm and the further-information flag pass straight
' through to the chooser, while buffer offset, selection start and selection length are read from
' and written to the number boxes. Clicking the picture box removes the entry from its parent
' container. On load the control registers as a language observer so that the picture box tooltip
' follows the current language.
Imports Bridalio.Localizer

Namespace Hardware
Public Class ChooseFileMultiFileItem
    Implements IChooseFileObject, ILanguageObserver


    Public Sub ResetFileChoose()
        ' Only the path is cleared; the offset and selection boxes keep their values.
        Me.ChooseFile1.FilePath = ""
    End Sub

    Public Sub ActivateOpenFileDialog()
        Me.ChooseFile1.Browse()
    End Sub

    Private Sub ChooseFileMultiFileItem_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' Draws a light gray bottom border one pixel above the lower edge and a vertical divider
        ' at x = 158.
        e.Graphics.DrawLine(Pens.LightGray, 0, Me.Height - 1, Me.Width, Me.Height - 1)
        e.Graphics.DrawLine(Pens.LightGray, 158, 0, 158, Me.Height - 1)
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Without a parent there is nothing to detach from, so the click does nothing.
        If Not Me.Parent Is Nothing Then
            Me.Parent.Controls.Remove(Me)
        End If
    End Sub

    Private Sub ChooseFile1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChooseFile1.Resize
        ' Keeps the row as tall as the chooser plus Panel2, e.g. a chooser of 40 pixels and Panel2
        ' of 25 pixels give 65.
        Me.Height = Me.ChooseFile1.Height + Me.Panel2.Height
    End Sub

#Region "IChooseFileObject"
    Public Property BufferOffset As Long Implements IChooseFileObject.BufferOffset
        Get
            Return BxNumberBox1.LongValue
        End Get
        Set(ByVal value As Long)
            BxNumberBox1.LongValue = value
        End Set
    End Property

    Public Property ChecksumAlgorithm As [Shared].Security.ChecksumProvider.HashAlgorithm Implements IChooseFileObject.ChecksumAlgorithm
        Get
            Return ChooseFile1.ChecksumAlgorithm
        End Get
        Set(ByVal value As [Shared].Security.ChecksumProvider.HashAlgorithm)
            ChooseFile1.ChecksumAlgorithm = value
        End Set
    End Property

    Public Property FilePath As String Implements IChooseFileObject.FilePath
        Get
            Return ChooseFile1.FilePath
        End Get
        Set(ByVal value As String)
            ChooseFile1.FilePath = value
        End Set
    End Property

    Public Property FurtherInformation As Boolean Implements IChooseFileObject.FurtherInformation
        Get
            Return Me.ChooseFile1.FurtherInformation
        End Get
        Set(ByVal value As Boolean)
            Me.ChooseFile1.FurtherInformation = value
        End Set
    End Property


    Public Property SelectionLength As Long Implements IChooseFileObject.SelectionLength
        Get
            Return BxNumberBox3.LongValue
        End Get
        Set(ByVal value As Long)
            BxNumberBox3.LongValue = value
        End Set
    End Property

    Public Property SelectionStart As Long Implements IChooseFileObject.SelectionStart
        Get
            Return BxNumberBox2.LongValue
        End Get
        Set(ByVal value As Long)
            BxNumberBox2.LongValue = value
        End Set
    End Property

    Public Sub AssignFrom(ByVal prototype As IChooseFileObject) Implements IChooseFileObject.AssignFrom
        ' Copying is delegated to ChooseFileObject.Assign with this control as the target and the
        ' prototype as the source.
        ChooseFileObject.Assign(Me, prototype)
    End Sub
#End Region

    Private Sub ChooseFileMultiFileItem_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Registration makes the string provider call LanguageChanged, which sets the tooltip
        ' text.
        Localizer.StringProvider.AddLanguageObserver(Me)

    End Sub
    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged

        ToolTip1.SetToolTip(Me.PictureBox1, Localizer.StringProvider.Strings.Common.Remove)
    End Sub

    Private Sub BxNumberBox1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxNumberBox1.ValueChanged
        ' Only changes to the offset box are forwarded as a selection change; the start and length
        ' boxes have no handler here.
        Me.ChooseFile1.RaiseSelectionchanged()
    End Sub

    Public Function CalcDocumentLength() As Long Implements IChooseFileObject.CalcDocumentLength
        Return Me.ChooseFile1.CalcDocumentLength
    End Function
End Class
End Namespace
