Imports System.ComponentModel
Imports System.Runtime.InteropServices

Namespace Windows.Forms

    ''' <summary>
    ''' Handlers may set Cancel to refuse the request, or assign DbDataEditor to supply the editor.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> Public Class RequestDbDataEditorControlEventArgs

        Inherits CancelEventArgs

        ''' <summary>The calling tab document.</summary>
        Private mTabbedDocument As SOLNOZO.SandDock.TabbedDocument

        ''' <summary>The newly created DbDataEditor control.</summary>
        Private mDbDataEditor As Windows.Forms.DatabaseControls.DbDataEditor

        ''' <summary>Initializes a new instance of the RequestDbDataEditorControlEventArgs class.</summary>
        ''' <param name="tabbedDocument">The calling tab document.</param>
        ''' <exception class="ArgumentNullException">tabbedDocument is a null reference.</exception>
        Public Sub New(ByVal tabbedDocument As SOLNOZO.SandDock.TabbedDocument)
            ' The tab document is required because the editor is customized for it.
            If tabbedDocument Is Nothing Then
                Throw New ArgumentNullException("tabbedDocument")
            End If

            mTabbedDocument = tabbedDocument
        End Sub

        ''' <summary>Gets the calling tab document.</summary>
        ''' <returns>The calling tab document.</returns>
        ''' <remarks>The calling tab document is needed to customize the DbDataEditor control for the request.</remarks>
        Public ReadOnly Property TabbedDocument() As SOLNOZO.SandDock.TabbedDocument
            Get
                Return mTabbedDocument
            End Get
        End Property

        ''' <summary>
        ''' This stays Nothing unless a handler assigns an editor.
        ''' </summary>
        Public Property DbDataEditor() As Windows.Forms.DatabaseControls.DbDataEditor
            Get
                Return mDbDataEditor
            End Get
            Set(ByVal Value As Windows.Forms.DatabaseControls.DbDataEditor)
                mDbDataEditor = Value
            End Set
        End Property
    End Class
End Namespace
