' Property-grid drop-down editor for the selected base of a BxNumberBox. It offers only the bases
' that control allows, shown through a BxSelectBaseEditor. The returned value is whichever radio
' button the user leaves selected.
Imports System.Drawing.Design

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxSelectedNumberBaseTypeEditor

    Inherits UITypeEditor


    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As UITypeEditorEditStyle

        Return UITypeEditorEditStyle.DropDown

    End Function

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, _
                                        ByVal value As Object) As Object


        If provider Is Nothing Then Return value

        ' The instance being edited is cast to BxNumberBox, so this editor works only for
        ' properties of that control.
        Dim control As BxNumberBox = DirectCast(context.Instance, BxNumberBox)

        Dim editor As New BxSelectBaseEditor

        ' The allowed bases are copied from the control so that only those buttons are enabled in
        ' the drop-down.
        editor.AllowedNumberBases = control.AllowedBases
        editor.SelectedValue = CType(value, BxAllowedNumberBase)

        If Not provider Is Nothing Then

            CType(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), _
                  System.Windows.Forms.Design.IWindowsFormsEditorService).DropDownControl(editor)

        End If

        ' If no button ends up checked, this returns Hexadecimal because of the getter's fallback.
        Return editor.SelectedValue
    End Function


End Class
End Namespace
