' Lets the user browse an FTP server in a list view and pick one or more entries, whose URIs the
' caller reads from FtpUri or FtpUris after the dialog closes with OK. The current directory lives
' in myInitialFtpUri. UpdateDirectory lists it through BxFtpClient with the stored credential and
' fills the view, tagging each row with its BxFtpFolderElement. Navigation (activating a folder,
' the parent button or Backspace) rewrites that field and calls UpdateDirectory again, and the
' dialog can also create folders and delete entries on the server. No listing happens until
' OnShown sets myIsInitialized, so properties must be set before the dialog is shown.
Imports System.Net
Imports Bridalio.Shared.Net.Ftp

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxOpenFtpFileDialog
    Public Property FtpCredential() As NetworkCredential
        Get
            Return myCredential
        End Get
        Set(ByVal value As NetworkCredential)
            myCredential = value
        End Set
    End Property
    ''' <summary>
    ''' Credential passed to every BxFtpClient call here: listing, creating folders and deleting
    ''' entries.
    ''' </summary>
    Private myCredential As NetworkCredential

    Public Property InitialFtpUri() As String
        Get
            Return myInitialFtpUri
        End Get
        Set(ByVal value As String)
            If value <> myInitialFtpUri Then
                If Not String.IsNullOrEmpty(value) AndAlso Not value.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase) Then
                    value = "ftp://" & value
                End If
                myInitialFtpUri = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' URI of the directory currently listed; the navigation code writes this field directly and
    ''' skips the prefix step, because its values already come from an absolute ftp URI.
    ''' </summary>
    Private myInitialFtpUri As String

    ReadOnly Property FtpUri() As String
        Get
            ' Only the first selected row counts here; an empty string means nothing is selected.
            If FolderListView.SelectedItems.Count > 0 Then
                Return TryCast(FolderListView.SelectedItems(0).Tag, BxFtpFolderElement).FtpUri
            End If
            Return String.Empty
        End Get
    End Property

    ReadOnly Property FtpUris() As String()
        Get
            Dim result As New List(Of String)
            ' Collects the URIs of all selected rows in the list view's selected-items order, for
            ' use with Multiselect.
            For Each lvi As ListViewItem In FolderListView.SelectedItems
                Dim folder As BxFtpFolderElement = TryCast(lvi.Tag, BxFtpFolderElement)
                result.Add(folder.FtpUri)
            Next
            Return result.ToArray
        End Get
    End Property

    <System.ComponentModel.DefaultValue(False)> _
    Public Property Multiselect() As Boolean
        Get
            Return FolderListView.MultiSelect
        End Get
        Set(ByVal value As Boolean)
            FolderListView.MultiSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the server and credential before InitializeComponent, but the listing itself is
    ''' deferred to OnShown.
    ''' </summary>
    Public Sub New(ByVal aServerURI As String, ByVal credentials As NetworkCredential)
        myCredential = credentials
        InitialFtpUri = aServerURI
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FolderListView_Resize(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        Dim il As New ImageList
        ' Index 0 is the folder icon and index 1 the file icon; UpdateDirectory assigns these
        ' indices and FolderListView_ItemActivate uses index 0 to tell folders from files.
        il.ColorDepth = ColorDepth.Depth32Bit
        il.Images.Add(My.Resources.folder_16x16)
        il.Images.Add(My.Resources.file_16x16)
        FolderListView.SmallImageList = il
        ' The flag is set before listing because UpdateDirectory does nothing while it is False.
        myIsInitialized = True
        UpdateDirectory()
    End Sub
    Private myIsInitialized As Boolean
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Does nothing here, since myIsInitialized stays False until OnShown.
        UpdateDirectory()
        FolderListView_Resize(Me, EventArgs.Empty)
    End Sub

    Private Sub UpdateDirectory()
        If myIsInitialized Then
            Cursor = Cursors.WaitCursor

            ' Lists folders first, then files, each row holding name, size, change date and
            ' permission, with the element kept in Tag for FtpUri, navigation and deletion.
            FolderListView.Items.Clear()
            Dim d As BxFtpFolderInfo = BxFtpClient.ListFtpDirectory(InitialFtpUri, myCredential)

            For Each ftpfolder As BxFtpFolderElement In d.Directories
                Dim lvi As ListViewItem = FolderListView.Items.Add(ftpfolder.Name)
                lvi.SubItems.Add(ftpfolder.Size)
                lvi.SubItems.Add(ftpfolder.ChangeDate)
                lvi.SubItems.Add(ftpfolder.Permission)
                lvi.Tag = ftpfolder
                lvi.ImageIndex = 0
            Next
            For Each ftpfile As BxFtpFolderElement In d.Files
                Dim lvi As ListViewItem = FolderListView.Items.Add(ftpfile.Name)
                lvi.SubItems.Add(ftpfile.Size)
                lvi.SubItems.Add(ftpfile.ChangeDate)
                lvi.SubItems.Add(ftpfile.Permission)
                lvi.Tag = ftpfile
                lvi.ImageIndex = 1
            Next
            ' Clearing the items drops the selection, so the OK button state is recomputed.
            CheckOKState()
            CurrentUriLabel.Text = InitialFtpUri
            Dim u As New Uri(InitialFtpUri)
            ParentFolderButton.Enabled = u.AbsolutePath <> "/"
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Gives the first column all the width the other columns leave, e.g. a 500-pixel view with
    ''' margins of 3 and 3 and columns of 100, 80 and 120 gets a first column of 194.
    ''' </summary>
    Private Sub FolderListView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles FolderListView.Resize
        Dim _orgColumnsWidthSum As Integer
        For colIndex As Integer = 1 To FolderListView.Columns.Count - 1
            _orgColumnsWidthSum += FolderListView.Columns(colIndex).Width
        Next
        FolderListView.Columns(0).Width = FolderListView.Width - FolderListView.Margin.Left - FolderListView.Margin.Right - _orgColumnsWidthSum
    End Sub

    Private Sub ParentFolderButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ParentFolderButton.Click
        Dim str As String = InitialFtpUri
        str = str.TrimEnd("/"c)
        str = str.Substring(0, str.LastIndexOf("/"))
        str &= "/"
        myInitialFtpUri = str
        UpdateDirectory()
    End Sub

    Private Sub FolderListView_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles FolderListView.ItemActivate
        If FolderListView.SelectedItems.Count > 0 Then
            Dim lvi As ListViewItem = FolderListView.SelectedItems(0)
            ' Image index 0 marks a folder, which is opened in place; any other entry confirms the
            ' dialog as if OK were clicked.
            If lvi.ImageIndex = 0 Then
                Dim folder As BxFtpFolderElement
                folder = DirectCast(lvi.Tag, BxFtpFolderElement)
                myInitialFtpUri = folder.Url.AbsoluteUri
                UpdateDirectory()
            Else
                OKBtn_Click(Me, EventArgs.Empty)
            End If
        End If

    End Sub

    Private Sub FolderListView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FolderListView.KeyDown

        ' Backspace goes up only when the parent button is enabled, so it does nothing at the
        ' root.
        If e.KeyCode = Keys.Back AndAlso ParentFolderButton.Enabled Then
            ParentFolderButton_Click(Me, EventArgs.Empty)
        ElseIf e.KeyCode = Keys.Delete Then
            RemoveSelectedItems()
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation for each selected entry, deletes folders and files through different
    ''' BxFtpClient calls, reports each failure in a message box and refreshes the listing once
    ''' after the loop.
    ''' </summary>
    Private Sub RemoveSelectedItems()
        For Each lvi As ListViewItem In FolderListView.SelectedItems
            Dim folder As BxFtpFolderElement = DirectCast(lvi.Tag, BxFtpFolderElement)
            If MsgBox("Möchstes du wirklich """ & folder.Name & """ löschen?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If folder.IsFolder Then
                    If Not BxFtpClient.DeleteFtpDirectory(folder.Url.AbsoluteUri, myCredential) Then
                        MsgBox("Der Ordner """ & folder.Name & """ konnte nicht gelöscht werden. Bedenke, dass du aus Sicherheitsgründen mit diesem Browser nur leere Ordner löschen darfst. Verwende für ein umfangreicheres Datei-Management bitte einen echten FTP-Client wie Filezilla, TotalCommander oder CuteFTP.", MsgBoxStyle.Information)
                    End If
                Else
                    ' Trailing slashes and spaces are trimmed from the file URI before deletion.
                    If Not BxFtpClient.DeleteFtpFile(folder.Url.AbsoluteUri.TrimEnd("/"c, " "c), myCredential) Then
                        MsgBox("Das löschen der Datei """ & folder.Name & """ ist fehlgeschlagen.", MsgBoxStyle.Critical)
                    End If
                End If
            End If
        Next
        UpdateDirectory()
    End Sub

    Private Sub NewFolderLinkLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles NewFolderLinkLabel.LinkClicked
        Dim s As String = InputBox("Gib bitte den Namen für den neuen Ordner ein.", "Neuer Ordner")
        ' An empty result, which includes cancelling the input box, creates nothing.
        If Not String.IsNullOrEmpty(s) Then
            ' The name is appended after the current URI, with a "/" added when it is missing, so
            ' the folder is created inside it.
            If BxFtpClient.CreateFtpDirectory(If(InitialFtpUri.EndsWith("/"), InitialFtpUri, InitialFtpUri & "/") & s, myCredential) Then
                UpdateDirectory()
            Else
                MsgBox("Der Ordner konnte hier nicht erstellt werden.")
            End If
        End If
    End Sub

    Private Sub CancelBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FolderListView_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles FolderListView.ItemSelectionChanged
        CheckOKState()
    End Sub

    Private Sub CheckOKState()
        ' OK is available only while at least one entry is selected.
        OKBtn.Enabled = FolderListView.SelectedItems.Count > 0
    End Sub

    Private Sub OKBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKBtn.Click
        ' The caller reads FtpUri or FtpUris after this OK result.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub FolderListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FolderListView.SelectedIndexChanged

    End Sub
End Class
End Namespace
