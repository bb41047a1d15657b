' Row control for one file association, with a checkbox to enable it, a preview of its icon and a
' button to choose another .ico file. Browsing changes the icon path on the BxFileAssociation
' object itself, while the checkbox state is read back through AssociateFile. Any user edit raises
' ModifiedChanged. Changes made during construction are suppressed by the mInitializing flag.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Bridalio.Localizer
Imports System.ComponentModel
Imports Bridalio.Shared

Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxFileAssociationItemControl
        Implements ILanguageObserver

        Public Event ModifiedChanged(sender As Object, e As System.EventArgs)

        Private mFileAssociation As BxFileAssociation
        Private mModified As Boolean
        ''' <summary>
        ''' Set only during the public constructor, so that setting the checkbox there does not
        ''' count as a user edit.
        ''' </summary>
        Private mInitializing As Boolean

        ''' <summary>
        ''' Designer-only constructor; mFileAssociation stays Nothing here.
        ''' </summary>
        Private Sub New()
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()
            StringProvider.AddLanguageObserver(Me)
        End Sub

        Public Sub New(ByVal FileAssociation As BxFileAssociation)
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()
            mInitializing = True
            mFileAssociation = FileAssociation
            chkAssociateFileEnabled.Checked = mFileAssociation.AssociateFileEnabled
            UpdateImage()
            StringProvider.AddLanguageObserver(Me)
            mInitializing = False

        End Sub


        Private Property Modified() As Boolean
            Get
                Return mModified
            End Get
            Set(ByVal value As Boolean)
                ' The event fires on every assignment, even when the value is unchanged, and
                ' before the field is updated.
                RaiseEvent ModifiedChanged(Me, System.EventArgs.Empty)
                mModified = value
            End Set
        End Property

        Public Function GetFileAssociation() As BxFileAssociation
            Return mFileAssociation
        End Function

        Public ReadOnly Property FileExtension As String
            Get
                Return mFileAssociation.FileExtension
            End Get
        End Property

        Public ReadOnly Property IconPath As String
            Get
                Return mFileAssociation.IconFilePath
            End Get
        End Property

        Public ReadOnly Property ApplicationName As String
            Get
                Return mFileAssociation.ApplicationName
            End Get
        End Property

        Public ReadOnly Property ApplicationFilePath As String
            Get
                Return mFileAssociation.ApplicationFilePath
            End Get
        End Property

        Public ReadOnly Property AssociateFile As Boolean
            Get
                Return chkAssociateFileEnabled.Checked
            End Get
        End Property

        Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
            ' The format string receives the extension as {0} and the application name as {1}; an
            ' empty string leaves the previous text in place.
            If String.IsNullOrEmpty(StringProvider.Strings.Files.Associations.AssociateFilesWithApplication) = False Then
                chkAssociateFileEnabled.Text = String.Format(StringProvider.Strings.Files.Associations.AssociateFilesWithApplication, mFileAssociation.FileExtension, mFileAssociation.ApplicationName)
            End If
        End Sub

        Private Sub btnBrowseIconFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseIconFile.ButtonClicked
            OpenFileDialog1.DefaultExt = "ico"
            OpenFileDialog1.Filter = StringProvider.Strings.Multimedia.Graphics.IcoFiles & " *.ico|*.ico"
            If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' A cancelled dialog or a file that no longer exists leaves both the icon path and
                ' the modified state unchanged.
                If String.IsNullOrEmpty(OpenFileDialog1.FileName) = False AndAlso New System.IO.FileInfo(OpenFileDialog1.FileName).Exists Then
                    mFileAssociation.IconFilePath = OpenFileDialog1.FileName
                    UpdateImage()
                    Modified = True
                End If
            End If
        End Sub

        ''' <summary>
        ''' An empty or missing icon path leaves the current image untouched. The old bitmap is
        ''' disposed only after the new one is assigned, so the picture box never holds a disposed
        ''' image.
        ''' </summary>
        Private Sub UpdateImage()
            If String.IsNullOrEmpty(mFileAssociation.IconFilePath) = False AndAlso New System.IO.FileInfo(mFileAssociation.IconFilePath).Exists Then
                picIconImage.BackColor = Color.Magenta
                Dim ic As Icon = System.Drawing.Icon.ExtractAssociatedIcon(mFileAssociation.IconFilePath)
                Dim oldImage As System.Drawing.Image = picIconImage.Image
                picIconImage.Image = ic.ToBitmap
                ' ToBitmap returns a separate bitmap, so the icon can be released at once.
                ic.Dispose()
                If oldImage IsNot Nothing Then oldImage.Dispose()
            End If
        End Sub

        Private Sub chkAssociateFileEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkAssociateFileEnabled.CheckedChanged
            ' Ignores the programmatic check made in the constructor.
            If mInitializing = True Then Return
            Modified = True
        End Sub
    End Class
End Namespace
