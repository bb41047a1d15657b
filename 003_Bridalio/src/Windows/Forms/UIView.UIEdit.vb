' Defines the gutter column of the hex editor: it creates no lines, paints no border and takes
' width only while the editor's GutterIsVisible is set.
Imports Bridalio.Windows.Forms
Namespace Windows.Forms

#Region " UIGutter "
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIGutter : Inherits BxHexeditorUIColumn


#Region " Contructor "

    ''' <exclude />
    Public Sub New(ByVal owner As BxHexeditor)
        MyBase.New(owner)
    End Sub

#End Region

#Region " Overrides @ BxHexeditorUIColumn "

    Public Overrides Function GetPreferredSize(ByVal suggestedSize As System.Drawing.Size) As System.Drawing.Size
        Dim suggestion As Size = suggestedSize
        If m_Hexeditor.GutterIsVisible Then
            ' One and a half character widths, rounded by CInt: 8 gives 12, while 7 gives 10.5,
            ' which rounds to the even 10.
            suggestion.Width = CInt((Hexeditor.CharWidth * 1.5))
        Else
            suggestion.Width = 0
        End If

        Return suggestion
    End Function

    Protected Overrides Function CreateLinePrototype() As UILine
        Return Nothing
    End Function


    Protected Overrides Sub OnBoundsChanged(ByVal e As System.EventArgs)
        MyBase.OnBoundsChanged(e)

        ' After the base updates the bounds, the inner area is aligned to the outer left edge and
        ' made one pixel narrower.
        myInnerBounds.X = OuterBounds.X
        myInnerBounds.Width = OuterBounds.Width - 1
    End Sub

    Public Overrides Sub PaintBorder(ByVal e As System.Windows.Forms.PaintEventArgs)
        'nothing to do here
    End Sub


#End Region


End Class
#End Region

End Namespace
