' Defines two menu items that each carry one extra value. The one derived from BxToolStripMenuItem
' carries a checksum algorithm, and the standard ToolStripMenuItem carries a file path. A click
' handler can read that value back from the sender.
Imports Bridalio.Shared.Security
Imports Bridalio.Windows.Forms

Namespace Hardware

Public Class ChooseFileChksumMenuBtn
    Inherits BxToolStripMenuItem
    Private myChecksum As ChecksumProvider.HashAlgorithm
    Public Property Algorithm() As ChecksumProvider.HashAlgorithm
        Get
            Return myChecksum
        End Get
        Set(value As ChecksumProvider.HashAlgorithm)
            myChecksum = value
        End Set
    End Property

End Class

Public Class ChooseFile_RecentFileMenuBtn
    Inherits ToolStripMenuItem
    Private myFilePath As String
    Public Property FilePath() As String
        Get
            Return myFilePath
        End Get
        Set(ByVal value As String)
            myFilePath = value
        End Set
    End Property

End Class
End Namespace
