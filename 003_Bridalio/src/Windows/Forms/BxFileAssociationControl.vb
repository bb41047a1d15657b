' User control that lists one BxFileAssociationItemControl per file extension and writes the
' user's choices to the registry in one batch. On construction it checks whether the user may
' change the registry; if not, the items are shown disabled and the label explains why. Each item
' raises ModifiedChanged on edits, which marks the whole control as modified.
' SendModificationsToRegistry then adds or removes each association according to its checkbox.
Imports Bridalio.Shared
Imports Bridalio.Localizer


Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxFileAssociationControl
        Implements Bridalio.Localizer.ILanguageObserver

        Private mApplicationName As String = System.Windows.Forms.Application.ProductName
        Private mApplicationPath As String = System.Windows.Forms.Application.ExecutablePath
        Private mModified As Boolean

        Private UserRightsSufficientToChangeRegistry As Boolean

        Property ApplicationName() As String
            Get
                Return mApplicationName
            End Get
            Set(ByVal value As String)
                mApplicationName = value
            End Set
        End Property

        Property ApplicationPath() As String
            Get
                Return mApplicationPath
            End Get
            Set(ByVal value As String)
                mApplicationPath = value
            End Set
        End Property

        ''' <summary>
        ''' With sufficient rights, the association is first refreshed from the registry so the item
        ''' shows the current state; without them the item is still listed, only disabled.
        ''' </summary>
        Public Sub AddFileExtension(ByVal FileAssociation As BxFileAssociation)
            If UserRightsSufficientToChangeRegistry = True Then
                BxRegistry.UpdateFileAssociationFromRegistry(FileAssociation)
            End If

            Dim FileAssociationControl As New BxFileAssociationItemControl(FileAssociation)
            FileAssociationControl.Dock = System.Windows.Forms.DockStyle.Top
            FileAssociationControl.Enabled = UserRightsSufficientToChangeRegistry
            panelFileAssociations.Controls.Add(FileAssociationControl)

            AddHandler FileAssociationControl.ModifiedChanged, AddressOf FileAssociationChanged
        End Sub

        Private Sub FileAssociationChanged(sender As Object, e As EventArgs)
            mModified = True
        End Sub

        ''' <summary>
        ''' Does nothing unless some item changed and the user has rights; then every item is
        ''' written, not only the changed ones, adding or removing its association by its checkbox.
        ''' </summary>
        Public Sub SendModificationsToRegistry()
            If mModified = True AndAlso UserRightsSufficientToChangeRegistry = True Then
                ' Treats every panel child as an item control, so the panel must hold only
                ' controls added by AddFileExtension.
                For Each FileAssociationControl As BxFileAssociationItemControl In panelFileAssociations.Controls
                    If FileAssociationControl.AssociateFile = True Then
                        Dim Message As String = FileAssociationControl.ApplicationName & " " & FileAssociationControl.FileExtension & " " & StringProvider.Strings.Files.File
                        BxRegistry.AddFileAssociation(FileAssociationControl.GetFileAssociation)
                    Else
                        BxRegistry.RemoveFileAssociation(FileAssociationControl.GetFileAssociation)
                    End If
                Next
            End If
        End Sub

        Public Sub New()
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' Rights are checked once here; later changes to the user's rights are not seen by
            ' this instance.
            UserRightsSufficientToChangeRegistry = BxRegistry.TestUserRightsSufficientToChangeRegistry()
            StringProvider.AddLanguageObserver(Me)

        End Sub

        Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
            If UserRightsSufficientToChangeRegistry = True Then
                lblRequiresReboot.Text = StringProvider.Strings.Files.Associations.FileAssociationsChangesRequireReboot
            Else
                lblRequiresReboot.Text = StringProvider.Strings.Files.Associations.NoUserRightToChangeRegistry
            End If
        End Sub
    End Class
End Namespace
