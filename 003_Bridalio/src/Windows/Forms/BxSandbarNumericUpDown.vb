Imports SOLNOZO.SandBar
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Namespace Windows.Forms
  ''' <summary>Ein NumericUpDown für SandBar-Controls</summary>
  <ComVisible(True)>
  Public Class BxSandbarNumericUpDown
      Inherits ControlContainerItem

    ''' <summary>Neues NumericUpDown für SandBar erzeugen</summary>
    Public Sub New()
      MyBase.New(New NumericUpDown())
      SandbarNumericUpDown.BackColor = System.Drawing.SystemColors.Window
    End Sub

        ''' <summary>Zugriff auf das oben angelegte NumericUpDown</summary>
        Public ReadOnly Property SandbarNumericUpDown() As NumericUpDown
            Get
                ' The cast holds because the constructor passes a NumericUpDown. Settings made
                ' through this property go straight to the hosted control.
                Return CType(ContainedControl, NumericUpDown)
            End Get
        End Property

    End Class

End Namespace
