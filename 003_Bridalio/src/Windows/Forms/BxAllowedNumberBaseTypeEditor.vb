' Property-grid drop-down editor for an allowed-bases flag value, built on
' BxAllowedNumberBaseEditor. EditValue loads the current value into a new editor control, and the
' editor service shows it as a drop-down and returns when it closes. The chosen flags are then
' read back, and the control is disposed.
Imports System.Windows.Forms.Design
Imports System.Drawing.Design
Imports System.ComponentModel
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxAllowedNumberBaseTypeEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.DropDown
    End Function

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
                                        ByVal provider As System.IServiceProvider, _
                                        ByVal value As Object) As Object


        ' Without a service provider, no drop-down can be shown, so the value is returned
        ' unchanged.
        If provider Is Nothing Then Return value

        Dim editor As New BxAllowedNumberBaseEditor

        editor.SelectedValue = CType(value, BxAllowedNumberBase)

        If Not provider Is Nothing Then

            CType(provider.GetService(GetType(IWindowsFormsEditorService)), _
                  IWindowsFormsEditorService).DropDownControl(editor)

        End If

        ' The result is read before Dispose so it comes from the live check boxes.
        Dim result As Object = editor.SelectedValue
        editor.Dispose()
        Return result
    End Function


End Class
End Namespace
