Namespace Windows.Forms

    ''' <summary>
    ''' Using Elements within a Groups implicates unwanted effects.
    ''' Use a GroupControl ideally if you want nested plain UIElements.
    ''' </summary>
    ''' <remarks></remarks>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxUIGroupControl
        Inherits BxUIGroup


        ''' <summary>
        ''' Behaves exactly like BxUIGroup; the type only marks groups that place elements, as
        ''' opposed to groups of groups.
        ''' </summary>
        Public Sub New(ByVal host As IBxUIHost, ByVal origin As Point)
            MyBase.New(host, origin)

        End Sub

        'This class distinguish between two types of groups. 
        'One for groupings BxGroup
        'The other for placing Elements

    End Class
End Namespace
