' Declares a Windows Forms user control with menu item fields, two public events and the private
' state it keeps. The control implements a language observer, a job queue event observer and a
' general observer interface.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Bridalio.DeviceModel
Imports Bridalio.Shared
Imports System.Math
Imports Bridalio.Windows.Forms
Imports System.Collections.ObjectModel

Namespace Hardware
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class BxHexDataControl
	Inherits System.Windows.Forms.UserControl
	Implements Bridalio.Localizer.ILanguageObserver, IJobQueueEventObserver, Bridalio.Shared.iObserver

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Because these fields are declared WithEvents, handlers bound with Handles clauses follow
	''' whatever object is currently assigned to each field.
	''' </summary>
	Friend WithEvents ToolStripSeparator22 As ToolStripSeparator
	Friend WithEvents TestEnvironmentSettingsToolStripMenuItem As ToolStripMenuItem
	Friend WithEvents ToolStripSeparator23 As ToolStripSeparator
	Friend WithEvents btnBugReport As ToolStripMenuItem
	Friend WithEvents FileFormatAsciiSpaceButton2 As BxToolStripMenuItem
	Friend WithEvents FileFormatASCIIHexMenuButton As BxToolStripMenuItem
	Friend WithEvents ChecksumSum32Button As BxToolStripMenuItem

#Region "Events"

    Public Event SocketChanged As SocketChangedEventHandler
    Public Event ProcessFinished As ProcessFinishedEventHandler

#End Region

    ''' <summary>
    ''' This is a public field rather than a property, so any caller can replace or clear it without
    ''' the control being notified.
    ''' </summary>
    Public JobLogView As JobLogView

#Region "Private Members"
    Private mBxSoftwareProduct As BxTypes.BxSoftwareProduct
    Private mDb As DBAccess

    Private mSelectedProgrammer As BXProgrammer
    ''' <summary>
    ''' The list is created along with the control, so it is not Nothing unless it is reassigned.
    ''' Collection(Of T) accepts both duplicates and Nothing entries.
    ''' </summary>
    Private ProcessJobList As New Collection(Of BxProcessJob)
    Private LastProcessJob As BxProcessJob
    Private JobMemoryName As String
    Private mChipVariantName As String
    Private mChipOptionSettings As BxChipOptionSettings
    Private mSerialNumberSet As SerialNumberSettings
    Private mHexEditorLiveReadTarget As BxHexeditor

    ''' <summary>
    ''' These Boolean fields start as False until they are assigned.
    ''' </summary>
    Private mShowProgrammerChipWorkDataAfterJobFinished As Boolean
    Private mUpdateOtherHexEditorPosition As Boolean
    Private StopRepeatingJobs As Boolean
    Private mUpdateHexEditorCaretByCaretTextBox As Boolean
    Private mUpdateCaretTextBoxByHexEditorCaret As Boolean
    ''' <summary>
    ''' As a structure, this value starts at TimeSpan.Zero.
    ''' </summary>
    Private ProgressTimeSpan As TimeSpan
    Private ChecksumCalcRequest As Boolean
    Private ChecksumCalcInWork As Boolean
    Private mLastCheckModel As BxDeviceModel
    Private mLastProgrammerConnected As Boolean
    Private mLastChipVariantID As Integer
    Private mLastForCodeSnippetProgrammer As Boolean
#End Region

End Class
End Namespace
