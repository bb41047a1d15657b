' Declares the controls of a Windows Forms user control for editing and running hardware test
' steps, along with the state it keeps between events. The controls are Friend WithEvents fields,
' so handlers in this class can bind to their events with Handles clauses. Four private fields
' hold the current file name, the programmer information, the active step and a modified flag.
Option Explicit On
Imports Bridalio.Windows.Forms.RibbonStyle

Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BxHardwareTestGui
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves any Handles-bound
    ''' handlers to that new instance.
    ''' </summary>
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so reading it into an Integer or Double field needs a
    ''' conversion.
    ''' </summary>
    Friend WithEvents numWaitTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboBX40Mode As System.Windows.Forms.ComboBox
    Friend WithEvents cboTestProgrammerType As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    ''' <summary>
    ''' grdPins and the toolbar controls come from the Bridalio.Windows.Forms namespace, not
    ''' System.Windows.Forms, so their events and properties follow that library's types rather than
    ''' the standard WinForms ones.
    ''' </summary>
    Friend WithEvents grdPins As Bridalio.Windows.Forms.FastGrid
    Friend WithEvents txtTestStepName As System.Windows.Forms.TextBox
    Friend WithEvents txtTestResults As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This field is written with its full type name even though Bridalio.Windows.Forms.RibbonStyle
    ''' is imported at the top; both forms resolve to the same type, so either can be used.
    ''' </summary>
    Friend WithEvents btnStartAutomaticTest As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboVcc As System.Windows.Forms.ComboBox
    Friend WithEvents cboVpp As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lstTestSteps As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' Inside this class the name TabControl refers to this field, so code here must use the full
    ''' name System.Windows.Forms.TabControl to mean the type, as this declaration does.
    ''' </summary>
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabBXT1 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The Global prefix makes the name resolve from the root namespace, so it is not read relative
    ''' to the enclosing Hardware namespace.
    ''' </summary>
    Friend WithEvents BxT1HardwareTest1 As Global.Bridalio.Hardware.BXT1HardwareTest
    Friend WithEvents BxWindowsFormsToolbar1 As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents OpenButton As Bridalio.Windows.Forms.BxToolStripDropDownButton
    Friend WithEvents SaveButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents AddStepButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents DeleteButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents TestUpButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents TestStepDownButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents CopyButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents PerformTestButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents GroupBox26 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Windows Forms radio buttons that share a parent container are mutually exclusive, so
    ''' checking one clears the others in that container.
    ''' </summary>
    Friend WithEvents R_BX40_Pin26VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin26Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox25 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin29VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin29Dig As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin29VCC As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' This field starts as Nothing until a file name is assigned, so code that reads it must
    ''' handle that case.
    ''' </summary>
    Private mTestFileName As String
    Private mTestProgrammer As BxProgrammerHardwareInfo
    Private mActualTestStep As BxHardwareTestStep
    ''' <summary>
    ''' A Boolean field starts as False until code here sets it.
    ''' </summary>
    Private mModifiedStep As Boolean

End Class
End Namespace
