Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Data.Common

Namespace Windows.Forms


#Region " BxPropertyTabConverter "

    ''' <summary>
    ''' UI type editor used for BxGroupBox.TextStringID. It never changes the value: EditValue
    ''' returns what it receives.
    ''' </summary>
    Friend Class DesignerStringEditor
        Inherits System.Drawing.Design.UITypeEditor


#Region " EditValue - Edit Property "

        ''' <summary>
        ''' The value is returned unchanged, so choosing this editor never alters the property.
        ''' </summary>
        Public Overloads Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
            Return value
        End Function 'EditValue

#End Region

#Region " GetEditStyle - "

        ' Indicates whether the UITypeEditor provides a form-based (modal) dialog, 
        '   drop down dialog, or no UI dialog.
        ' although the interface is expanded for all UITypeEditor derorators,  
        '   the .NET Framework only calls this overload (passing in the current context 
        '   as this byref param)
        Public Overloads Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
            ' Only a Label instance gets the modal style. Any other instance, including
            ' BxGroupBox, gets the base UITypeEditor style, which is None.
            If (Nothing Is context) _
                    OrElse (Nothing Is context.Instance) _
                    OrElse Not (TypeOf (context.Instance) Is Label) Then

                ' this version of GetEditStyle can get called with an empty context in Design mode
                Return MyBase.GetEditStyle()
            End If

            Return System.Drawing.Design.UITypeEditorEditStyle.Modal
        End Function 'GetEditStyle

#End Region

    End Class

#End Region


End Namespace
