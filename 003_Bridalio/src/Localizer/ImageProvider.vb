' Maps each ImageEnum value to an image held in the project's Images resources. Callers pass a
' value to the shared GetImage function and get back the matching resource image.
Namespace Localizer
Public Class ImageProvider

    ''' <summary>
    ''' The private constructor blocks instantiation, so the class is used only through its shared
    ''' members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Save is fixed at 0 and each later member counts up by one in order, so SaveAll is 1 and
    ''' FunnelDelete is 9.
    ''' </summary>
    Public Enum ImageEnum
        Save = 0
        SaveAll
        NewItem
        NewFolder
        Copy
        Paste
        Delete
        Funnel
        FunnelAdd
        FunnelDelete
    End Enum

    Public Shared Function GetImage(ByVal Image As ImageEnum, ByVal Size As Integer) As Drawing.Image

        Select Case Image
            Case ImageEnum.Save
                Return My.Resources.Images.disk_blue16
            Case ImageEnum.SaveAll
                Return My.Resources.Images.disks16
            Case ImageEnum.NewFolder
                Return My.Resources.Images.folder_add16
            Case ImageEnum.NewItem
                Return My.Resources.Images.document_plain_new16
            Case ImageEnum.Copy
                Return My.Resources.Images.copy16
            Case ImageEnum.Paste
                Return My.Resources.Images.paste16
            Case ImageEnum.Delete
                Return My.Resources.Images.delete16
            Case ImageEnum.Funnel
                Return My.Resources.Images.funnel16
            Case ImageEnum.FunnelAdd
                Return My.Resources.Images.funnel_add16
            Case ImageEnum.FunnelDelete
                Return My.Resources.Images.funnel_delete16
        End Select

        ' This line is reached only when Image holds a number that matches no member, such as
        ' CType(10, ImageEnum). Callers must handle a Nothing result.
        Return Nothing

    End Function

End Class
End Namespace
