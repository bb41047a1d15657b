' A path input made of an inner text box with a button. Pressing the button opens a file or folder
' dialog chosen by Style, and a confirmed choice is written back into the text box. SelectedPath
' reads and writes the inner control's Text, and each TextChanged that control raises is passed on
' as SelectedPathChanged. InitialDirectory, FileFilter and CheckFileExists are read only when a
' dialog is built, so a change to them applies to the next dialog.
Imports Bridalio.Shared.Utitilities
Imports System.ComponentModel

Namespace Windows.Forms

  ''' <summary>
  ''' Stellt eine TextBox bereit um einen Pfad zu einer Datei oder einem Verzeichnis anzugeben
  ''' </summary>
  <System.Runtime.InteropServices.ComVisible(True)> _
  <Designer(GetType(BxFileChooserDesigner))> _
  <DefaultEvent("SelectedPathChanged")> _
  Public Class BxFileChooser

#Region "Felder"

    ''' <summary>
    ''' This is changed only through Style, which also switches the text box's autocomplete source.
    ''' </summary>
    Private myStyle As BxFileChooserStyle = BxFileChooserStyle.ChooseFile
    Private myInitialDirectory As String
    Private myFileFilter As String = String.Empty

#End Region

    Public Sub New()
      InitializeComponent()
    End Sub

#Region "Events"

    <Category("Action")> _
    Public Event SelectedPathChanged As EventHandler

#End Region

#Region "Properties"

    ''' <summary>
    ''' Gibt an, OB die Existenz des Pfades in der FileDialog gecheckt werden soll. Das gilt nur, wenn man einen Pfad raus auf
    ''' eine Datei zeigt.
    ''' </summary>
    Public Property CheckFileExists() As Boolean

    Public Property Style() As BxFileChooserStyle
      Get
        Return myStyle
      End Get
      Set(ByVal value As BxFileChooserStyle)
        myStyle = value
        ' Enum value 0 gets file system autocomplete, which covers files and folders; every other
        ' value gets folders only. The click handler uses the same test against 0 to pick the file
        ' dialog.
        If value = 0 Then
          BxTextboxWithButton1.MainTextbox.AutoCompleteSource = AutoCompleteSource.FileSystem
        Else
          BxTextboxWithButton1.MainTextbox.AutoCompleteSource = AutoCompleteSource.FileSystemDirectories
        End If
        BxTextboxWithButton1.MainTextbox.AutoCompleteMode = AutoCompleteMode.Suggest
      End Set
    End Property

    ''' <summary>
    ''' This is the start folder of the file dialog and the preselected folder of the folder dialog.
    ''' When it is empty or Nothing, the file dialog keeps its own default and the folder dialog
    ''' falls back to SelectedPath.
    ''' </summary>
    Public Property InitialDirectory() As String
      Get
        Return Me.myInitialDirectory
      End Get
      Set(ByVal value As String)
        Me.myInitialDirectory = value
      End Set
    End Property

    <Category("Appearance")> _
    Public Property SelectedPath() As String
      Get
        Return BxTextboxWithButton1.Text
      End Get
      Set(ByVal value As String)
        BxTextboxWithButton1.Text = value
      End Set
    End Property

    ''' <summary>
    ''' Gibt den selektierten Pfad zurück. Environmentvariablen werden ersetzt.
    ''' </summary>
    Public ReadOnly Property SelectedPathWithEnvironmentVars() As String
      Get
        ' Variables in %NAME% form are replaced from the process environment, and names that are
        ' not defined stay in the text unchanged. SelectedPath itself keeps the unexpanded text.
        Return Environment.ExpandEnvironmentVariables(SelectedPath)
      End Get
    End Property

    <Category("Appearance")> _
    <DefaultValue("")> _
    Public Property FileFilter() As String
      Get
        Return Me.myFileFilter
      End Get
      Set(ByVal value As String)
        Me.myFileFilter = value
      End Set
    End Property

    Private Shadows Property Text() As String
      Get
        Return MyBase.Text
      End Get
      Set(ByVal value As String)
        MyBase.Text = value
      End Set
    End Property

#End Region

#Region "Methods"

    Private Sub BxTextboxWithButton1_ButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles BxTextboxWithButton1.ButtonClicked
      ' Only enum value 0 and ChooseFolder open a dialog, so any other Style makes the button do
      ' nothing. Cancelling either dialog leaves SelectedPath untouched.
      If Style = 0 Then
        Using ofd = New OpenFileDialog
          ofd.Filter = FileFilter
          ofd.CheckFileExists = CheckFileExists
          If Not String.IsNullOrEmpty(InitialDirectory) Then
            ofd.InitialDirectory = InitialDirectory
          End If
          If ofd.ShowDialog = DialogResult.OK Then
            SelectedPath = ofd.FileName
          End If
        End Using
      ElseIf Style = BxFileChooserStyle.ChooseFolder Then
        Using fbd = New FolderBrowserDialog
          If Not String.IsNullOrEmpty(InitialDirectory) Then
            fbd.SelectedPath = InitialDirectory
          ElseIf Not String.IsNullOrEmpty(SelectedPath) Then
            ' This is reached only when InitialDirectory is empty, so an explicit start folder
            ' always takes precedence over the current text.
            Dim tmpPath = System.Environment.ExpandEnvironmentVariables(SelectedPath)
            ' A relative path resolves against the current working directory. It is preselected
            ' only if that folder exists; a path that is not of a legal form preselects nothing.
            Try
              ' On either exception, tmpPath keeps the expanded but unresolved text, and
              ' Directory.Exists then tests it as it is.
              tmpPath = IO.Path.GetFullPath(tmpPath)
            Catch ex As ArgumentException
            Catch ex As NotSupportedException
            End Try
            If IO.Directory.Exists(tmpPath) Then
              fbd.SelectedPath = tmpPath
            End If
          End If
          If fbd.ShowDialog = DialogResult.OK Then
            SelectedPath = fbd.SelectedPath
          End If
        End Using
      End If

    End Sub

    Private Sub BxTextboxWithButton1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BxTextboxWithButton1.TextChanged
      RaiseEvent SelectedPathChanged(Me, EventArgs.Empty)
    End Sub

#End Region

  End Class


End Namespace
