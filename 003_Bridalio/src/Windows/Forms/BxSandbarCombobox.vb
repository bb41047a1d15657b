' Hosts a WinForms ComboBox inside a SandBar container item. It re-raises the box's DropDown and
' SelectedIndexChanged events with the item itself as sender, so toolbar code can subscribe to the
' item and reach the inner control through Combobox.
Imports SOLNOZO.SandBar
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Runtime.InteropServices

Namespace Windows.Forms

  ''' <summary>Eine Combobox für SandBar-Controls</summary>
  <ComVisible(True)>
Public Class BxSandbarCombobox
    Inherits ControlContainerItem

    ''' <summary>Initialisiert ein neues Control</summary>
    Public Sub New()
      ' The ComboBox created here becomes ContainedControl, which the Combobox property casts
      ' back.
      MyBase.New(New ComboBox())
      AddHandler Combobox.DropDown, AddressOf OnComboboxDropDown
      AddHandler Combobox.SelectedIndexChanged, AddressOf OnComboboxSelectedIndexChanged
    End Sub

    ''' <summary>Zugriff auf die oben angelegte ComboBox</summary>
    Public ReadOnly Property Combobox() As ComboBox
      <DebuggerStepThrough()> _
      Get
        ' The cast holds as long as ContainedControl is still the ComboBox passed in the
        ' constructor; any other type makes CType throw.
        Return CType(ContainedControl, ComboBox)
      End Get
    End Property

    ''' <summary>Das Drop Down Event</summary>
    Public Event DropDown As EventHandler

    ' Event-Handler
    Private Sub OnComboboxDropDown(ByVal sender As Object, ByVal e As EventArgs)
      ' Only the sender is replaced by this item; the original event arguments are passed through.
      RaiseEvent DropDown(Me, e)
    End Sub

    ''' <summary>Angewählter Index hat sich geändert</summary>
   Public Event SelectedIndexChanged As EventHandler

    Private Sub OnComboboxSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
      RaiseEvent SelectedIndexChanged(Me, e)
    End Sub

  End Class
End Namespace
