' Converts a renderer choice between a display name and a renderer object for design-time property
' editing, and defines a renderer that builds on the Office 2003 renderer. The converter maps four
' fixed names to new renderer instances. It serializes a renderer as a call to its parameterless
' constructor. WhidbeyRenderer.ToString returns "Whidbey", one of those names, so that renderer
' survives a string round trip. Each color method first lets the base class fill every field and
' then overwrites some of them, and later assignments copy fields set earlier in the same method.
Option Strict On
Option Explicit On 

Imports Bridalio
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization

Namespace Global.SOLNOZO.SandBar
    Friend Class RendererConverter
        Inherits TypeConverter

        ''' <summary>
        ''' Only strings and instance descriptors are added as targets; every other type is left to
        ''' the base converter.
        ''' </summary>
        Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
            If destinationType Is GetType(String) Then Return True
            If destinationType Is GetType(InstanceDescriptor) Then _
                Return True

            Return MyBase.CanConvertTo(context, destinationType)
        End Function

        Public Overrides Function ConvertTo( _
            ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type _
        ) As Object

            ' String output uses the object's own ToString, so a renderer shows under the name it
            ' reports, for example "Whidbey" for WhidbeyRenderer.
            If destinationType Is GetType(String) Then
                If TypeOf value Is String Then _
                    Return value

                Return value.ToString()
            End If

            ' The descriptor points to the public parameterless constructor with an empty argument
            ' list, and the True flag marks it complete, so serialized designer code recreates the
            ' renderer with New and sets nothing else.
            If destinationType Is GetType(InstanceDescriptor) AndAlso TypeOf value Is IToolBarRenderer Then
                Dim constructor As System.Reflection.ConstructorInfo = value.GetType().GetConstructor(Type.EmptyTypes)
                Return New InstanceDescriptor(constructor, _
                    New Object() {}, True)
            End If

            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function

        Public Overrides Function ConvertFrom( _
            ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object _
        ) As Object

            ' Each match returns a fresh instance, so two properties set to the same name never
            ' share a renderer object.
            If TypeOf value Is String Then
                Select Case value.ToString()
                    Case "Office 2002"
                        Return New Office2002Renderer()

                    Case "Office 2003"
                        Return New Office2003Renderer()

                    Case "Whidbey"
                        Return New WhidbeyRenderer()

                    Case "Office 2007"
                        Return New Office2007Renderer

                End Select

                ' Any string outside the four names, including an empty one, gives Nothing rather
                ' than an exception.
                Return Nothing
            End If

            Return MyBase.ConvertFrom(context, culture, value)
        End Function

        Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
            If sourceType Is GetType(String) Then Return True
            Return MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Returning True for exclusive values limits the property grid to the drop-down list, so
        ''' free text other than these names is not offered.
        ''' </summary>
        Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' The collection is built on first request and cached for the life of this converter
        ''' instance; its names match the ConvertFrom cases, so every listed value converts back to
        ''' a renderer.
        ''' </summary>
        Private standardValues As System.ComponentModel.TypeConverter.StandardValuesCollection
        Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
            If standardValues Is Nothing Then _
                standardValues = New StandardValuesCollection(New String() {"Office 2002", "Office 2003", "Whidbey", "Office 2007"})

            Return standardValues
        End Function


    End Class

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class WhidbeyRenderer
        Inherits Office2003Renderer


        Public Sub New()
        End Sub


        Friend Overrides Sub ApplyStandardColors()
            MyBase.ApplyStandardColors()

        End Sub


        ''' <summary>
        ''' The olive scheme is built from system colors rather than fixed RGB values, so it follows
        ''' the current Windows color settings each time it is applied.
        ''' </summary>
        Friend Overrides Sub ApplyLunaOliveColors()
            ' Call the base class
            MyBase.ApplyLunaOliveColors()

            ' Changes
            mBackgroundGradientColor1 = SystemColors.Control
            ' Blends Control toward ControlLightLight with a factor of 0.9; the toolbar and
            ' container bar colors below copy this result.
            mBackgroundGradientColor2 = Office2002Renderer.InterpolateColors( _
                SystemColors.Control, SystemColors.ControlLightLight, 0.9F)
            ' Color is a structure, so this copies the current value. Later changes to
            ' mBackgroundGradientColor2 do not carry over, and the same applies to the other aliases
            ' below.
            mToolBarGradientColor1 = mBackgroundGradientColor2
            mToolBarGradientColor2 = SystemColors.Control
            mGrabHandleColor = Office2002Renderer.InterpolateColors( _
                SystemColors.ControlDark, SystemColors.Control, 0.38F)
            mActionsButtonColor1 = Color.FromArgb(239, 239, 239)
            mActionsButtonColor2 = Color.FromArgb(173, 170, 156)
            mBorderColor = SystemColors.Control
            mFormCaptionBackColor = SystemColors.ControlDark
            mFormCaptionForeColor = SystemColors.Window
            mToolBarSeparatorColor = Office2002Renderer.InterpolateColors( _
                SystemColors.ControlDark, SystemColors.Control, 0.5F)

            ' The container bar gradient reverses the background gradient, taking Color2 first and
            ' Color1 second, so these copies must follow the background assignments above.
            mContainerBarBorderColor = Color.Transparent
            mContainerBarBackgroundColor1 = mBackgroundGradientColor2
            mContainerBarBackgroundColor2 = mBackgroundGradientColor1
            mContainerBarToolBarBackgroundColor = mToolBarGradientColor2
            mSelectedTextColor = SystemColors.ControlLightLight
            mHighlightBorderColor = Color.FromArgb(148, 162, 115)
            mHotGradientColor1 = Color.FromArgb(181, 199, 140)
            ' Hot, pressed and checked states use the same color at both gradient ends, so those
            ' fills are flat.
            mHotGradientColor2 = mHotGradientColor1
            mPressedGradientColor1 = Color.FromArgb(148, 162, 115)
            mPressedGradientColor2 = mPressedGradientColor1
            mCheckedGradientColor1 = Color.FromArgb(198, 207, 156)
            mCheckedGradientColor2 = mCheckedGradientColor1
            mMenuItemHighlightColor = Color.FromArgb(181, 199, 140)

        End Sub


        ''' <summary>
        ''' The blue scheme follows the same pattern with fixed RGB values, so it does not change
        ''' with system color settings, except for the caption and selected-text colors.
        ''' </summary>
        Friend Overrides Sub ApplyLunaBlueColors()
            ' Call the base class
            MyBase.ApplyLunaBlueColors()

            ' Changes
            mBackgroundGradientColor1 = Color.FromArgb(231, 231, 214)
            mBackgroundGradientColor2 = Color.FromArgb(255, 251, 247)
            mToolBarGradientColor1 = Color.FromArgb(253, 253, 251)
            mToolBarGradientColor2 = Color.FromArgb(181, 182, 156)
            mGrabHandleColor = Color.FromArgb(198, 190, 181)
            mActionsButtonColor1 = Color.FromArgb(239, 239, 239)
            mActionsButtonColor2 = Color.FromArgb(156, 154, 123)
            mBorderColor = Color.FromArgb(148, 146, 115)
            mFormCaptionBackColor = SystemColors.ControlDark
            mFormCaptionForeColor = SystemColors.Window
            mToolBarSeparatorColor = Color.FromArgb(198, 195, 189)

            mContainerBarBorderColor = Color.Transparent
            mContainerBarBackgroundColor1 = mBackgroundGradientColor2
            mContainerBarBackgroundColor2 = mBackgroundGradientColor1
            mContainerBarToolBarBackgroundColor = mToolBarGradientColor2
            mSelectedTextColor = SystemColors.ControlText
            mHighlightBorderColor = Color.FromArgb(49, 105, 198)
            mHotGradientColor1 = Color.FromArgb(198, 211, 239)
            mHotGradientColor2 = mHotGradientColor1
            mPressedGradientColor1 = Color.FromArgb(156, 182, 231)
            mPressedGradientColor2 = mPressedGradientColor1
            mCheckedGradientColor1 = Color.FromArgb(231, 231, 239)
            mCheckedGradientColor2 = mCheckedGradientColor1
            ' The menu highlight copies the hot color assigned above, so the two must stay in this
            ' order.
            mMenuItemHighlightColor = mHotGradientColor1
        End Sub


        ''' <summary>
        ''' The silver scheme overwrites fewer fields, so its hot, pressed, checked and menu
        ''' highlight colors stay as the base silver values.
        ''' </summary>
        Friend Overrides Sub ApplyLunaSilverColors()
            ' Call the base class
            MyBase.ApplyLunaSilverColors()

            ' Changes
            mBackgroundGradientColor1 = Color.FromArgb(214, 215, 231)
            mBackgroundGradientColor2 = Color.FromArgb(247, 243, 247)
            mToolBarGradientColor1 = Color.FromArgb(247, 247, 255)
            mToolBarGradientColor2 = Color.FromArgb(156, 150, 181)
            mGrabHandleColor = Color.FromArgb(82, 85, 115)
            mActionsButtonColor1 = Color.FromArgb(181, 178, 206)
            mActionsButtonColor2 = Color.FromArgb(115, 117, 148)
            mBorderColor = Color.FromArgb(123, 125, 148)
            mFormCaptionBackColor = SystemColors.ControlDark
            mFormCaptionForeColor = SystemColors.Window
            mToolBarSeparatorColor = Color.FromArgb(107, 109, 140)

            mContainerBarBorderColor = Color.Transparent
            mContainerBarBackgroundColor1 = mBackgroundGradientColor2
            mContainerBarBackgroundColor2 = mBackgroundGradientColor1
            mContainerBarToolBarBackgroundColor = mToolBarGradientColor2
            mSelectedTextColor = SystemColors.ControlText
            mHighlightBorderColor = Color.FromArgb(74, 73, 107)
        End Sub


        ''' <summary>
        ''' The fill is a vertical gradient whose real colors come from the four-stop blend below,
        ''' so the two Control colors passed to the constructor are replaced. For a bar 20 pixels
        ''' high, the stops fall at 0, 4, 16 and 20 pixels.
        ''' </summary>
        Public Overrides Sub DrawStatusBarBackground(ByVal statusBar As StatusBar, ByVal graphics As System.Drawing.Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean)
            Using brush As New System.Drawing.Drawing2D.LinearGradientBrush( _
                bounds, _
                SystemColors.Control, SystemColors.Control, _
                Drawing2D.LinearGradientMode.Vertical)


                ' GDI+ requires the first position to be 0 and the last to be 1, and the color and
                ' position arrays to have equal length; four stops satisfy this.
                Dim blend As New System.Drawing.Drawing2D.ColorBlend(4)

                With blend
                    ' The top edge is StatusBarBackgroundColor blended toward black by 0.2, and
                    ' the bottom edge uses the lighter factor of 0.15. Between positions 0.2 and
                    ' 0.8 the fill stays flat.
                    .Colors(0) = Office2002Renderer.InterpolateColors(StatusBarBackgroundColor, Color.Black, 0.2F)
                    .Positions(0) = 0

                    .Colors(1) = StatusBarBackgroundColor
                    .Positions(1) = 0.2F

                    .Colors(2) = StatusBarBackgroundColor
                    .Positions(2) = 0.8F

                    .Colors(3) = Office2002Renderer.InterpolateColors(StatusBarBackgroundColor, Color.Black, 0.15F)
                    .Positions(3) = 1
                End With

                brush.InterpolationColors = blend
                graphics.FillRectangle(brush, bounds)
            End Using

            Using borderPen As New Pen(Office2002Renderer.InterpolateColors( _
                StatusBarBackgroundColor, Color.Black, 0.2F))

                ' The top border reuses the 0.2 darkened color of the first stop. Right minus one
                ' keeps the line inside the bounds, because Rectangle.Right is exclusive.
                graphics.DrawLine(borderPen, bounds.Left, bounds.Top, bounds.Right - 1, bounds.Top)
            End Using
        End Sub


        ''' <summary>
        ''' The override has an empty body, so this renderer paints nothing for individual status
        ''' bar items.
        ''' </summary>
        Protected Friend Overrides Sub DrawStatusBarItem(ByVal item As StatusBarItem, ByVal graphics As Graphics, ByVal font As Font, ByVal vertical As Boolean, ByVal state As System.Windows.Forms.DrawItemState)
        End Sub

        ''' <summary>
        ''' This name must match the "Whidbey" case in RendererConverter.ConvertFrom, or a value
        ''' saved as a string would not load back.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "Whidbey"
        End Function
    End Class
End Namespace
