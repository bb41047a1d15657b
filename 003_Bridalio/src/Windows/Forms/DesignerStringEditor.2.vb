' A designer editor for the string ID property that opens the localizer editor as a modal dialog.
' On OK it calls StringProvider.CacheAllStrings and returns the chosen ID; otherwise the incoming
' value passes back unchanged.
Option Strict On

Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Namespace Windows.Forms

    <ComVisible(True)> _
    Public Class DesignerStringEditor
        Inherits UITypeEditor

        Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
            Return UITypeEditorEditStyle.Modal
        End Function

        Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
            Using f As New LocalizerEditor.Editor
                If f.ShowDialog() = DialogResult.OK Then
                    Localizer.StringProvider.CacheAllStrings()
                    value = f.selectedStringID
                End If
            End Using
            ' The base UITypeEditor returns value as given, so the result is either the dialog's
            ' selection or the original value.
            Return MyBase.EditValue(context, provider, value)
        End Function

    End Class

End Namespace
