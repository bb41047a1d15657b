' Holds the designer-side state of a hex editor user control: its context-menu items, the edited
' document, the layout, scroll, caret and selection helpers, undo/redo, colors and print
' bookkeeping. Most UI parts are declared WithEvents, so Handles clauses elsewhere in the class
' bind to them. Dispose releases the designer components and the cached bitmap, unhooks the system
' display-settings handler, and then disposes the document before handing off to the base control.
#Region "Imports"

Imports System.ComponentModel
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices
Imports Bridalio.Shared
Imports Bridalio.Encoding
Imports Bridalio.Windows.Forms.Printing
Imports Bridalio.Windows.Forms.Layout
Imports Bridalio.Interqop

Imports Bridalio.Shared.Extensions
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Extensions
Imports Bridalio.Shared.Document
Imports Bridalio.Localizer

#End Region

Namespace Windows.Forms

    <Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    <System.Runtime.InteropServices.ComVisible(True)>
    Partial Public Class BxHexeditor
        Inherits UserControl
        Implements IEditor
        Implements ISupportsEdit
        Implements ISupportTextSearch
        Implements ILanguageObserver
        ''' <summary>
        ''' Declared WithEvents so that any Handles clause for these items stays bound even when a
        ''' new instance is assigned to the field; the separators in this group carry no handlers of
        ''' their own.
        ''' </summary>
        Private WithEvents EditorContextMenu As BxContextMenu
        Private WithEvents BtnUndo As BxToolStripMenuItem
        Private WithEvents BtnRedo As BxToolStripMenuItem
        Private WithEvents ToolStripMenuItem1 As ToolStripSeparator
        Private WithEvents BtnCut As BxToolStripMenuItem
        Private WithEvents BtnCopy As BxToolStripMenuItem
        Private WithEvents BtnPaste As BxToolStripMenuItem
        Private WithEvents BtnDelete As BxToolStripMenuItem
        Private WithEvents ToolStripMenuItem2 As ToolStripSeparator
        Private WithEvents BtnSelectAll As BxToolStripMenuItem
        Private WithEvents BtnManualSelect As BxToolStripMenuItem
        Private WithEvents ToolStripMenuItem3 As ToolStripSeparator
        Private WithEvents BtnCalculateChecksum As BxToolStripMenuItem
        Private WithEvents ToolStripMenuItem4 As ToolStripSeparator
        Private WithEvents BtnFillSelection As BxToolStripMenuItem
        Private WithEvents BtnSetToValue As BxToolStripMenuItem
        Private WithEvents BtnCreateRandomValues As BxToolStripMenuItem
        Private WithEvents BtnSequenceGenerator As BxToolStripMenuItem
        Private WithEvents BtnIncreaseDecrease As BxToolStripMenuItem
        Private WithEvents BtnCopySelection As BxToolStripMenuItem
        Private WithEvents BtnSwapData As BxToolStripMenuItem
        Private WithEvents BtnSwapDataBlocks As BxToolStripMenuItem
        Private WithEvents LeftSideMenu As BxToolStripMenuItem
        Private WithEvents LeftSideBarsButton As BxToolStripMenuItem
        Private WithEvents LeftSideDecimalButton As BxToolStripMenuItem
        Private WithEvents LeftSideHexButton As BxToolStripMenuItem
        Private WithEvents LeftSideTextButton As BxToolStripMenuItem
        Private WithEvents LeftSidePercentButton As BxToolStripMenuItem
        Private WithEvents LeftSideDeltaButton As BxToolStripMenuItem
        Private WithEvents RightSideMenu As BxToolStripMenuItem
        Private WithEvents RightSideBarsButton As BxToolStripMenuItem
        Private WithEvents RightSideDecimalButton As BxToolStripMenuItem
        Private WithEvents RightSideHexButton As BxToolStripMenuItem
        Private WithEvents RightSideTextButton As BxToolStripMenuItem
        Private WithEvents RightSidePercentButton As BxToolStripMenuItem
        Private WithEvents RightSideDeltaButton As BxToolStripMenuItem
        Private WithEvents ToolStripMenuItem5 As ToolStripSeparator
        Private WithEvents InsertButton As BxToolStripMenuItem
        Private WithEvents BtnFillInto As BxToolStripMenuItem
        Private WithEvents LeftSideBitButton As BxToolStripMenuItem
        Private WithEvents RightSideBitButton As BxToolStripMenuItem
        Private WithEvents LeftSide8BitTextButton As BxToolStripMenuItem
        Private WithEvents RightSide8BitTextButton As BxToolStripMenuItem
        Private WithEvents AddressContextMenu As System.Windows.Forms.ContextMenuStrip
        Private WithEvents UseOffsetsButton As BxToolStripMenuItem
        Private WithEvents UseAddressesButton As BxToolStripMenuItem
        Private WithEvents ToolStripMenuItem6 As ToolStripSeparator
        Private WithEvents UseDecimalAddressesButton As BxToolStripMenuItem
        Private WithEvents UseHexAddressesButton As BxToolStripMenuItem
        Private WithEvents ShowLeadingZerosButton As BxToolStripMenuItem
        Private WithEvents ToolStripMenuItem7 As ToolStripSeparator
        Private WithEvents ToolStripSeparator1 As ToolStripSeparator
        Private WithEvents LeftSideCurrentValuesButton As BxToolStripMenuItem
        Private WithEvents LeftSideOriginalValuesButton As BxToolStripMenuItem
        Private WithEvents ToolStripSeparator2 As ToolStripSeparator
        Private WithEvents RightSideCurrentValuesButton As BxToolStripMenuItem
        Private WithEvents RightSideOriginalValuesButton As BxToolStripMenuItem
        Private WithEvents ProgressDisplay As Progress
        Private WithEvents BtnCopyFormated As BxToolStripMenuItem
        Private WithEvents VScrollTimer As System.Windows.Forms.Timer
        Private WithEvents LabsMenu As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents LabsSeparator As System.Windows.Forms.ToolStripSeparator
        Private WithEvents HeavyLoadProgressBackgroundWorker As BxBackgroundWorker
        ''' <summary>
        ''' A plain instance flag that defaults to False until something sets it, so it holds its
        ''' value between the opening of the menu and later handlers.
        ''' </summary>
        Private ContextMenuOpenedByKeyboard As Boolean
#Region "Windows Form Designer generated code "
        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer
        ''' <summary>
        ''' The debugger steps over this method, as it does for other designer-marked code.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' Managed cleanup runs only on an explicit Dispose, not from a finalizer, because
            ' other managed objects may already be gone by then.
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                    If cachedimage IsNot Nothing Then
                        cachedimage.Dispose()
                    End If
                    ' SystemEvents is static, so its delegate list would keep this control
                    ' reachable after disposal unless the handler is removed here.
                    RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf SystemEvents_DisplaySettingsChanged
                End If
            End If
            ' The document is disposed only on an explicit Dispose, and this happens before base
            ' cleanup, so the control's own resources are released first.
            If disposing Then
                Document.Dispose()
            End If
            ' Base control cleanup comes last, after everything this class owns has been released.
            MyBase.Dispose(disposing)
        End Sub
#End Region

#Region "public Events"

#End Region

#Region "FormulDeklarations"
        Dim myZoom As BxHexeditorZoomFeature
        Dim myScrolling As BxHexeditorScollFeature
        Private m_TextSearcher As Bridalio.Shared.BxTextSearcher
        Dim myRenderer As BxToolStripRenderer

        ''' <summary>
        ''' The constant is 10 * 1024 * 1024 = 10,485,760 bytes; being a Public Const, its value is
        ''' fixed when the code is built.
        ''' </summary>
        Public Const AvailableRAMForASingleModification As Long = 10 * 1024 * 1024
#End Region

#Region "Public Events"
#End Region


#Region "Interne Daten"
        ''' <summary>
        ''' WithEvents lets the print document's events be handled through Handles clauses on this
        ''' class.
        ''' </summary>
        Dim WithEvents printdocument As System.Drawing.Printing.PrintDocument
        Private myMouseDownFlag As Boolean

        ''' <summary>
        ''' Backing field for the document that Dispose releases through the Document member.
        ''' </summary>
        Private m_Document As HugeFileDocument
        Private myBytesPerWord As Integer
        Private m_ByteOrder As BxByteOrder
        Private m_ShowLeadingZeros As Boolean
        Private m_CommandoKeyDownLookupTable As BxHexeditorHotKeyLookupTable

        Private m_Readonly As Boolean

#End Region
        Private m_UseDefaultContextMenu As Boolean
        Private m_PreferDisplayOfOffsets As Boolean
        Private m_DisplayAddressesAsHexnumbers As Boolean
        Private m_Charsize As Size
        Private myLineIndentInWords As Integer
        Private m_AbsLineIndent As Integer
        Private m_Views() As BxHexeditorUIColumn
        Private m_FocusedEditView As UIEditView
        Private m_HeadlineHeightInPixel As Integer
        Private m_SpanCollection As BxHexeditorSpanCollection
        Private WithEvents myVerticalScrollbar As BxVerticalScrollbar
        Private WithEvents m_HorizontalScrollbar As HScrollBar
        Private m_ColorOfSeparationLines As System.Drawing.Color
        ''' <summary>
        ''' WithEvents so that the manager's events reach this control through Handles clauses.
        ''' </summary>
        Private WithEvents m_UndoRedoManger As Bridalio.Shared.BxUndoRedoManager

        'Beschreibt die Gesamtlänge der Datei, inkl. der Änderungen
        Private m_MaximumBarValue As ULong
        ''' <summary>
        ''' Pairs with m_MaximumBarValue; both are ULong, so neither can hold a negative bound.
        ''' </summary>
        Private m_MiniumBarValue As ULong
        Private m_ColorProvider As BxHexeditorColorSettingsProvider


        Private m_ShowUndoWarningMessages As Boolean

        Dim myModificationBackcolor As System.Drawing.Color
        Dim myModificationForecolor As System.Drawing.Color

        ''' <summary>
        ''' These print-related values are fields rather than locals, so they keep their values from
        ''' one call to the next.
        ''' </summary>
        Dim myByteIndexInAPrintDocument As Integer
        Dim myUpdateCounter As Integer
        Dim myMode As HexeditorMode
        Dim myDragStartAddress As Long
        Dim myWasNegativeSelectedAtDraggingStart As Boolean
        Dim myAllowBitEditor As Boolean
        Dim myPaintContentAreas As Boolean

        Dim myWordsPerLineValue As Integer
        ''' <summary>
        ''' A Double, unlike the Integer line count below, so it can hold a fractional number of
        ''' lines, for example 12.5 when half a line fits.
        ''' </summary>
        Dim myVisibleLineCount As Double
        Dim myCurrentVisibleLineCount As Double
        ''' <summary>
        ''' WithEvents ties the caret's and the selection manager's events to handlers in this
        ''' class.
        ''' </summary>
        Private WithEvents myCaret As BxHexeditorCaret
        Private m_GutterIsVisible As Boolean
        Private WithEvents mySelectionManager As BxHexeditorSelectionManager
        ''' <summary>
        ''' Disposed in Dispose alongside the designer components, since a Bitmap holds unmanaged
        ''' GDI+ memory.
        ''' </summary>
        Dim cachedimage As Bitmap
        Dim myAddressColor1 As System.Drawing.Color
        Dim myAddressColor2 As System.Drawing.Color
        ''' <summary>
        ''' Rectangle is a value type, so these hit areas start as an all-zero rectangle until they
        ''' are assigned.
        ''' </summary>
        Dim NotDraggingSelectionThreshold As Rectangle
        Dim DragWordsPerLineDecreaseRect As Rectangle
        Dim DragWordsPerLineIncreaseRect As Rectangle
        Dim DragWordsPerLineDecreaseRect2 As Rectangle
        Dim DragWordsPerLineIncreaseRect2 As Rectangle
        Dim dragWordsPerLineHitArea1 As Rectangle
        Dim dragWordsPerLineHitArea2 As Rectangle


        Dim myFont As Font
        ''' <summary>
        ''' Defaults to False, so anything that checks it treats the control as not yet set up until
        ''' it is set.
        ''' </summary>
        Dim initialized As Boolean

        Dim myColumCount As Integer

        Dim myLineCount As Integer
        Dim myLineHeight As Integer
        Dim myDocumentName As String
        Dim myStartDate As Date
        Dim myPageNumber As Long
        Dim myAddressAreaCharCount As Integer
        Dim myBytes_per_line As Integer
        Dim myMaxAddress As Long
        Dim myAddressLine As String
        Dim myAddress As Long
        Dim myPrintSelection As Boolean

        ''' <summary>
        ''' WM_PAINT is the Windows message number 15 (&amp;HF) that is sent when a window must
        ''' repaint.
        ''' </summary>
        Private Const WM_PAINT As Int32 = &HF

        ''' <summary>
        ''' Declared WithEvents so that events from the lab object reach handlers in this class.
        ''' </summary>
        Private WithEvents labs As BxHexeditorLab
#Region "Properties"

#End Region




    End Class

End Namespace
