Namespace BxShared.BxMath
    ''' <summary>
    ''' Seeded pseudo-random generator of the hex editor's random fill.
    ''' </summary>
    Public Class BxRandom
        Inherits System.Random

        Public Sub New(ByVal seed As Integer)
            MyBase.New(seed)
        End Sub

        ''' <summary>
        ''' Fills the whole buffer with random bytes.
        ''' </summary>
        Public Sub NextBytesUnsafe(ByVal buffer As Byte())
            NextBytes(buffer)
        End Sub
    End Class
End Namespace
