' Provides a base user control for editing one database record inside a tabbed document, and
' derived editors supply the field-level work through overridable Legacy hooks. The constructor
' binds the control to a database, table name and ID column, and places it into the given tab. The
' public entry points (ShowNewDataControl, ShowDataIdInControl, CopyDataByForgettingDataID,
' SaveToDb) handle the unsaved-change prompts, record ID, folder ID and modified flag, and then
' call the matching hook. The modified flag, document name and data ID are reflected in the tab
' text and tooltip, and closing a tab with unsaved changes offers to save first.
Option Strict On
Option Explicit On 

Imports Bridalio.Database
Imports SOLNOZO.SandDock

Namespace Windows.Forms.DatabaseControls

    Partial Public Class DbDataEditor
        Inherits UserControl

        ''' <summary>
        ''' Obtained once in the constructor and shared with derived editors for their own queries.
        ''' </summary>
        Protected mDb As SqLiteDb
        Public Node As BxDragDropTreeNode
        Private mDataBase As DataBaseEnum
        Private mDataTable, mDataIdCol As String
        Private mUsesFolders As Boolean
        Private WithEvents mTabbedDocument As TabbedDocument
        ''' <summary>
        ''' -1 marks a record that is not yet stored, and CopyDataByForgettingDataID resets the ID
        ''' to this value.
        ''' </summary>
        Private mDataID As Integer = -1
        ''' <summary>
        ''' -1 means no folder, and ShowNewDataControl rejects it when mUsesFolders is set.
        ''' </summary>
        Private mFolderID As Integer = -1
        Private mDocumentName As String
        Private mModified As Boolean = False

        ''' <summary>
        ''' Leaves the control unbound, with no database, table or tab.
        ''' </summary>
        Private Sub New()
            ' This call is required by the Windows Form Designer.
            InitializeComponent()
        End Sub

        Protected Sub New(ByVal Database As DataBaseEnum, ByVal DataTable As String, ByVal DataIdCol As String, ByVal UsesFolders As Boolean, ByVal TabbedDocument As TabbedDocument)
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            mDataBase = Database
            mDb = SqLiteDb.GetInstance(mDataBase, False)

            mDataTable = DataTable
            mDataIdCol = DataIdCol
            mUsesFolders = UsesFolders

            mTabbedDocument = TabbedDocument

            ' Add this control to the tab
            If Not mTabbedDocument Is Nothing Then
                ' The control becomes a child of the tab, and the tooltip is set at once, showing
                ' "DataID: -1" until a record is loaded.
                mTabbedDocument.Controls.Add(Me)
                RefreshTabToolTip()
            End If
        End Sub

        Public ReadOnly Property DataBase() As DataBaseEnum
            Get
                Return mDataBase
            End Get
        End Property
        Public ReadOnly Property DataTable() As String
            Get
                Return mDataTable
            End Get
        End Property
        Public ReadOnly Property DataID() As Integer
            Get
                Return mDataID
            End Get
        End Property
        ''' <summary>
        ''' Goes through this setter so the tab tooltip always shows the current ID.
        ''' </summary>
        Protected Sub SetDataID(ByVal value As Integer)
            mDataID = value
            RefreshTabToolTip()
        End Sub
        Public ReadOnly Property FolderID() As Integer
            Get
                Return mFolderID
            End Get
        End Property
        ''' <summary>
        ''' Unlike SetDataID, this leaves the tab untouched.
        ''' </summary>
        Protected Sub SetFolderID(ByVal value As Integer)
            mFolderID = value
        End Sub
        Public ReadOnly Property DocumentName() As String
            Get
                Return mDocumentName
            End Get
        End Property
        Protected Sub SetDocumentName(ByVal value As String)
            mDocumentName = value

            ' Set the tab text
            ShowDocumentName()
            RefreshTabToolTip()
        End Sub
        ''' <summary>
        ''' A modified document gets a "* " prefix, so "New DbQualityCheck" shows as "* New
        ''' DbQualityCheck".
        ''' </summary>
        Private Sub ShowDocumentName()
            If Not mTabbedDocument Is Nothing Then
                Dim tabText As String = DocumentName
                If Modified Then tabText = "* " & tabText
                mTabbedDocument.Text = tabText
            End If
        End Sub
        Private Sub RefreshTabToolTip()
            If Not mTabbedDocument Is Nothing Then
                mTabbedDocument.ToolTipText = "DataID: " & DataID
            End If
        End Sub
        Public ReadOnly Property TabbedDocument() As TabbedDocument
            Get
                Return mTabbedDocument
            End Get
        End Property

        ''' <summary>
        ''' Cancel keeps the tab open, Yes saves and keeps the tab open if the save fails, and No
        ''' closes the tab and discards the changes.
        ''' </summary>
        Private Sub Closing(ByVal sender As Object, ByVal e As DockControlClosingEventArgs) Handles mTabbedDocument.Closing
            If mModified Then
                Dim dlgResult As MsgBoxResult = MsgBox("Soll der Datensatz vor dem Schließen noch gespeichert werden?", MsgBoxStyle.YesNoCancel)
                If dlgResult = MsgBoxResult.Cancel Then
                    e.Cancel = True
                ElseIf dlgResult = MsgBoxResult.Yes Then
                    If Not SaveToDb() Then e.Cancel = True
                End If

            End If

        End Sub
        ''' <summary>
        ''' The setter redraws the tab text so the asterisk follows the flag, and GetModified
        ''' exposes the flag publicly because this property is Protected.
        ''' </summary>
        Protected Property Modified() As Boolean
            Get
                Return mModified
            End Get
            Set(ByVal value As Boolean)
                mModified = value

                ' Update the document name
                ShowDocumentName()
            End Set
        End Property
        Public Function GetModified() As Boolean
            Return mModified
        End Function

        ''' <summary>
        ''' Shows a new data control (adds a new element on save)
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        Public Overloads Function ShowNewDataControl(Optional ByVal FolderID As Integer = -1) As Boolean

            ' Checked before any state changes, so a rejected call leaves the control as it was.
            If mUsesFolders AndAlso FolderID < 0 Then Throw New Exception("When 'UsesFolders' is true, this function needs a valid FolderID > -1")

            ' Set document name
            SetDocumentName("New " & mDataTable)
            ' The name and folder are set before the hook runs, so an override can read them.
            mFolderID = FolderID

            ' Call legacy function
            ShowNewDataControlLegacy()

            ' Call set properties
            Me.Dock = DockStyle.Fill
            ' A new record starts as modified so SaveToDb will accept it even without edits.
            Modified = True

            Return True
        End Function

        ''' <summary>
        ''' Shows a new data control (needs to me overriden)
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        Protected Overridable Sub ShowNewDataControlLegacy()
        End Sub

        ''' <summary>
        ''' Shows the data with the given ID in the control
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        Public Overloads Function ShowDataIdInControl(ByVal DataID As Integer) As Boolean
            ' Cancel, or a save that fails, returns False and keeps the current record displayed.
            If mModified Then
                Dim result As MsgBoxResult = MsgBox("Should the modifications be saved before closing the form?", MsgBoxStyle.YesNoCancel)
                If result = MsgBoxResult.Cancel Then
                    Return False
                ElseIf result = MsgBoxResult.Yes Then
                    'Save first
                    If Not SaveToDb() Then Return False
                End If
            End If

            ' Set data
            SetDataID(DataID)

            ' Get folder id
            If mUsesFolders Then
                ' Reads the stored folder so that FolderID matches the loaded record.
                mFolderID = mDb.GetDataInteger("SELECT FolderID FROM " & mDataTable & " WHERE " & mDataIdCol & " = " & DataID, True)
            End If

            ' Call the legacy show data function
            ShowDataIdInControlLegacy()

            ' Set properties
            Me.Dock = DockStyle.Fill
            ' Cleared after the hook because filling the controls can raise change events that set
            ' Modified to True.
            Modified = False

            Return True
        End Function

        ''' <summary>
        ''' Shows the data with the given ID in the control (needs to be overriden)
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        Protected Overridable Sub ShowDataIdInControlLegacy()
        End Sub

        ''' <summary>
        ''' Keeps the displayed values but drops the ID, so the next save goes down a derived
        ''' editor's insert path; the base hook returns False.
        ''' </summary>
        Public Function CopyDataByForgettingDataID() As Boolean
            ' Forget the data id
            SetDataID(-1)
            Modified = True

            ' Call the legacy copy function
            Return CopyDataByForgettingDataIDLegacy()
        End Function
        Protected Overridable Function CopyDataByForgettingDataIDLegacy() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Saves the Dataforms data to the db
        ''' </summary>
        Public Function SaveToDb() As Boolean
            ' The order is validate, then require modifications, then save; a failed validation
            ' returns False here and leaves any message to the hook.
            If ValidateLegacy() Then
                If Modified Then
                    Try
                        ' Call the legacy save function
                        If Not SaveToDbLegacy() Then Return False
                        ' Cleared only after the hook reports success, and an exception is shown
                        ' and leaves the flag set.
                        Modified = False

                        ' Set treenode text
                        If Not Node Is Nothing AndAlso Not Node.IsFolder Then
                            ' Folder nodes keep their own text.
                            Node.Text = DocumentName
                        End If
                        Return True

                    Catch ex As Exception
                        ' Display error message
                        MsgBox(ex.ToString, MsgBoxStyle.Critical)
                    End Try
                Else
                    MsgBox("No modifications recognized. Data not saved.")
                End If
            End If

            ' Validation error
            Return False
        End Function
        ''' <summary>
        ''' With no override, both hooks return False, so SaveToDb never succeeds.
        ''' </summary>
        Protected Overridable Function SaveToDbLegacy() As Boolean
        End Function
        Protected Overridable Function ValidateLegacy() As Boolean
        End Function
    End Class
End Namespace
