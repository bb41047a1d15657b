Imports System.ComponentModel
Imports Bridalio.Shared.Security

Namespace [Shared]

    ''' <summary>Calculates EPT1 CRC16 in another thread.</summary>
    ''' <remarks>Especially for large dataarrays, the calculation can take several seconds.
    ''' This class is not unflexible. If you want to be flexible during threading, you can of course use a BackgroundWorkder. This is an example for the usage.
    ''' The class knows it's most used cases (start calculation for EPT1 files, offer events with raising);
    ''' </remarks>
    Public Class BxEPT1CRC16BackgroundCalculator

        ''' <summary>
        ''' Raised from DoWork, so handlers run on a worker thread, not on the UI thread.
        ''' </summary>
        Public Event Completed(sender As Object, e As EventArgs)

        Private WithEvents mBackGroundWorker As New BackgroundWorker
        ''' <summary>
        ''' The package is also the EventArgs of Completed. Handlers cast e back to read
        ''' ChipEPT1CRC16 and Target.
        ''' </summary>
        Private mChecksumPackage As BxChecksumPackage

        ''' <summary>EPT1 files can be 64 kiB big. We want to calculate the checksum only once. We store the result for stuff larger than 64kiB. THe key is how the hexdump found in EPT1-files looks like, the value is the checksum</summary>
        Private Shared mKnownEPT1Results As New Dictionary(Of String, String)  'shared between instances

        Public Sub New(theByteArray As Byte(), theTarget As Object, Optional knownChipSum As String = "", Optional knownChipCRC32 As String = "")
            mChecksumPackage = New BxChecksumPackage(theByteArray, theTarget)
            ''Known results from EPT1-File:
            mChecksumPackage.ChipSum = knownChipSum
            ' ChipSum and ChipCRC32 only build the cache key. If either is empty, the shared cache
            ' is neither read nor filled.
            mChecksumPackage.ChipCRC32 = knownChipCRC32
        End Sub

        Public Sub StartCalculation()
            ' RunWorkerAsync throws InvalidOperationException while a previous calculation on this
            ' instance is still running.
            mBackGroundWorker.RunWorkerAsync()
        End Sub

        Private Sub backgroundWorker_CalculateEPT1Checksum(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles mBackGroundWorker.DoWork
            Dim senderAsBackgroundworker As BackgroundWorker = CType(sender, BackgroundWorker)
            Dim alreadyCalculated As Boolean

            ' The cache is shared by all instances and only ever grows during the process.
            SyncLock mKnownEPT1Results
                If Not String.IsNullOrEmpty(mChecksumPackage.GetIdentifyString) AndAlso mKnownEPT1Results.ContainsKey(mChecksumPackage.GetIdentifyString) Then
                    mChecksumPackage.ChipEPT1CRC16 = mKnownEPT1Results(mChecksumPackage.GetIdentifyString)
                    alreadyCalculated = True
                End If
            End SyncLock
            If Not alreadyCalculated Then 'no known result in a file!
                mChecksumPackage.ChipEPT1CRC16 = ChecksumProvider.CalculateChecksum(ChecksumProvider.HashAlgorithm.EPT1CRC16, mChecksumPackage.ByteArray)
                If Not String.IsNullOrEmpty(mChecksumPackage.GetIdentifyString) Then
                    ' Only arrays of at least 65536 bytes are cached. Smaller ones are
                    ' recalculated every time.
                    If mChecksumPackage.ByteArray.Length >= 65536 Then
                        SyncLock mKnownEPT1Results
                            mKnownEPT1Results(mChecksumPackage.GetIdentifyString) = mChecksumPackage.ChipEPT1CRC16
                        End SyncLock
                    End If
                End If
            End If

            RaiseEvent Completed(Me, mChecksumPackage)
        End Sub
    End Class


    ''' <summary>
    ''' Carries the input array, an opaque Target for the caller, and the checksums.
    ''' </summary>
    Public Class BxChecksumPackage
        Inherits EventArgs

        Private mByteArray As Byte()
        Private mTarget As Object
        Public ChipSum As String
        Public ChipCRC32 As String
        Public ChipEPT1CRC16 As String

        Public ReadOnly Property ByteArray() As Byte()
            Get
                Return mByteArray
            End Get
        End Property

        Public ReadOnly Property Target() As Object
            Get
                Return mTarget
            End Get
        End Property

        ''' <summary>
        ''' Private, so a package cannot be created without an array.
        ''' </summary>
        Private Sub New()
        End Sub

        Public Sub New(theByteArray As Byte(), theTarget As Object)
            mByteArray = theByteArray
            mTarget = theTarget
        End Sub

        Friend Function GetIdentifyString() As String
            ' An empty string disables caching for this package.
            If String.IsNullOrEmpty(ChipSum) OrElse String.IsNullOrEmpty(ChipCRC32) Then
                Return ""   'if we have no identity string, it is impossible to find the same file twice.
            Else
                ' Array.ToString returns the type name, not the content. The key therefore differs
                ' between arrays only through ChipSum and ChipCRC32.
                Return ChipSum & ChipCRC32 & mByteArray.ToString
            End If
        End Function

    End Class

End Namespace
