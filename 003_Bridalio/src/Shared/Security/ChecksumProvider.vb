' Turns data into a checksum string for a chosen algorithm, taking a byte range, a stream, a file
' or, asynchronously, a binary document. Every path ends in a HashAlgorithm subclass whose hash
' bytes are written as uppercase hex without separators, so bytes 1A 2B become "1A2B". File and
' document inputs are wrapped in a write-protected BxByteStream and fed to the stream overload.
' The background path shares one BackgroundWorker, one observer and one result field across the
' class, so only one calculation runs at a time.
Imports System.ComponentModel
Imports System.IO
Imports Bridalio.[Shared].BXIO
Imports System.Threading


Namespace [Shared].Security
Public Class ChecksumProvider

    Public Enum HashAlgorithm
        None
        Sum
        Sum32
        MD5
        SHA1
        CRC32
        EPT1CRC16
    End Enum

    ''' <summary>
    ''' GetName returns Nothing for a value outside the enum, and the names it returns are the ones
    ''' ParseShortAlgorithmName accepts.
    ''' </summary>
    Public Shared Function GetShortAlgorithmName(ByVal algorithm As HashAlgorithm) As String
        Return System.Enum.GetName(GetType(HashAlgorithm), algorithm)
    End Function

    ''' <summary>
    ''' Enum.Parse is case-sensitive and also accepts numeric text, so "3" yields MD5; null or
    ''' unknown names fall back to None.
    ''' </summary>
    Public Shared Function ParseShortAlgorithmName(ByVal shortName As String) As HashAlgorithm
        Try
            Return CType([Enum].Parse(GetType(HashAlgorithm), shortName), HashAlgorithm)
        Catch ex As Exception
            Return HashAlgorithm.None
        End Try
    End Function

    Public Shared Function CalculateChecksum(ByVal algorithm As HashAlgorithm, ByVal data() As Byte) As String
        ' None is answered here because the offset overload throws NotSupportedException for it.
        If algorithm = HashAlgorithm.None Then
            Return "---"
        Else
            Return CalculateChecksum(algorithm, data, 0, data.Length)
        End If
    End Function

    Public Shared Function CalculateChecksum(ByVal algorithm As HashAlgorithm, ByVal inputStream As Stream) As String
        Dim hashProvider As System.Security.Cryptography.HashAlgorithm

        ' None returns an empty string here, unlike the "---" of the byte-array overload; values
        ' outside the enum throw.
        Select Case algorithm
            Case HashAlgorithm.MD5
                hashProvider = New System.Security.Cryptography.MD5CryptoServiceProvider
            Case HashAlgorithm.SHA1
                hashProvider = New System.Security.Cryptography.SHA1CryptoServiceProvider
            Case HashAlgorithm.Sum
                hashProvider = New SumHashProvider
            Case HashAlgorithm.Sum32
                hashProvider = New Sum32HashProvider
            Case HashAlgorithm.CRC32
                hashProvider = New CRC32HashProvider
            Case HashAlgorithm.EPT1CRC16
                hashProvider = New EPT1CRC16HashProvider
            Case HashAlgorithm.None
                Return String.Empty
            Case Else
                Throw New NotSupportedException("the choosen checksum algorithm is currently not supported")
        End Select

        Dim hash() As Byte = Nothing
        ' EPT1CRC16 orders its blocks within a single HashCore call, so the stream is read whole
        ' and hashed in one call rather than in the chunks that ComputeHash(stream) would feed.
        If algorithm <> HashAlgorithm.EPT1CRC16 Then
            hash = hashProvider.ComputeHash(inputStream)
        Else
            ' The cap is 128 MiB, that is 134,217,728 bytes or 1,073,741,824 bits, which also
            ' keeps the Integer array size in range.
            If (inputStream.Length > 1024L * 1024L * 128L) Then 'maximal 1 Gbit an Daten
                Return "TO-BIG (max 1 Gbit)"
            End If
            Dim data(CInt(inputStream.Length - 1)) As Byte
            Dim totalRead As Integer = 0
            ' Read may return fewer bytes than asked, so it loops until the buffer is full or the
            ' stream reports its end.
            Do While totalRead < data.Length
                Dim bytesRead As Integer = inputStream.Read(data, totalRead, data.Length - totalRead)
                If bytesRead <= 0 Then Exit Do
                totalRead += bytesRead
            Loop
            hash = hashProvider.ComputeHash(data, 0, data.Length)
        End If

        Return BitConverter.ToString(hash, 0, hash.Length).Replace("-", "")

    End Function

    Public Shared Function CalculateChecksum(ByVal algorithm As HashAlgorithm, ByVal aFileName As String, ByVal fileType As HexFileFormat) As String
        ' A null, empty or nonexistent path yields an empty string instead of an exception.
        If String.IsNullOrEmpty(aFileName) OrElse Not IO.File.Exists(aFileName) Then
            Return ""
        ElseIf fileType = HexFileFormat.Auto Then
            fileType = HexFileFormat.Auto

        End If
        ' The file is loaded by BxFileIO in the given format, and it is disposed together with its
        ' streams when hashing ends.
        Using _docHelpArray As BxBinaryDocument = BxFileIO.LoadFile(aFileName, fileType)
            Using _byteStream As New BxByteStream(_docHelpArray)
                _byteStream.UserWriteProtection = True
                ' A 1 MiB buffer sits between the hash and the document stream; seeking to the
                ' start makes the hash cover the whole document.
                Using _fileBufferStream As New BufferedStream(_byteStream, 1024 * 1024)
                    _fileBufferStream.Seek(0, SeekOrigin.Begin)
                    Return CalculateChecksum(algorithm, _fileBufferStream)
                End Using
            End Using
        End Using
    End Function

    Public Shared Function CalculateChecksum(ByVal algorithm As HashAlgorithm, ByVal aFileName As String) As String
        Return CalculateChecksum(algorithm, aFileName, HexFileFormat.Auto)

    End Function

#Region "new BackgroundWorker()"
    ''' <summary>
    ''' One shared worker serves every caller, and the observer and the result field below are
    ''' shared too.
    ''' </summary>
    Private Shared WithEvents bWorker As New BackgroundWorker()
    Private Shared mCallbackObserver As iObserver
    ''' <summary>
    ''' Summenfunktion wird über einen neuen Thread aufgerufen, das Ergebnis steht nach der
    ''' Benachrichtigung des Observers in der Variable 'BackgroundChecksumResult'
    ''' </summary>
    Public Shared Sub CalculateChecksumInBackground(ByVal algorithm As HashAlgorithm, ByVal data As BxBinaryDocument, ByVal CallBackObserver As iObserver)
        Dim args As New ChecksumArguments
        args.SetData(data)
        args.Algorithm = algorithm
        ' A request made while the worker is busy is dropped without notice, and its observer is
        ' never called.
        If Not bWorker.IsBusy Then
            mCallbackObserver = CallBackObserver
            bWorker.RunWorkerAsync(args)
        End If
    End Sub

    Private Shared Sub backgroundWorker_DoWork(ByVal sender As Object, _
        ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bWorker.DoWork
        Try
            ' The priority change is best effort; a ThreadStateException from it is ignored.
            Thread.CurrentThread.Priority = ThreadPriority.Lowest
        Catch ex As ThreadStateException
        End Try
        ' The arguments pass through RunWorkerAsync as the single object that DoWork casts back.
        Dim args As ChecksumArguments = CType(e.Argument, ChecksumArguments)
        ' Any failure is swallowed and leaves e.Result as Nothing, so the observer is still
        ' notified but the result field holds no checksum.
        Try
            Using document As New BxBinaryDocument(args.BinaryDocument)
                Using stream As New BxByteStream(document)
                    stream.UserWriteProtection = True
                    stream.Seek(0, SeekOrigin.Begin)
                    e.Result = CalculateChecksum(args.Algorithm, stream)
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public Shared BackgroundChecksumResult As String
    Private Shared Event WorkDone(ByVal sender As Object, _
        ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
    Private Shared Sub backgroundWorker_RunWorkerCompleted( _
        ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bWorker.RunWorkerCompleted

        ' The result is stored before Notify so that the observer can read
        ' BackgroundChecksumResult from inside its Notify call.
        BackgroundChecksumResult = CStr(e.Result)

        mCallbackObserver.Notify(Nothing)
    End Sub
#End Region


    ''' <summary>
    ''' Sum and EPT1CRC16 give 2 bytes and Sum32 gives 4, so their strings have 4, 4 and 8 hex
    ''' digits; MD5 and SHA1 give 32 and 40.
    ''' </summary>
    Public Shared Function CalculateChecksum(ByVal algorithm As HashAlgorithm, ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
        Select Case algorithm
            Case HashAlgorithm.Sum
                Return CalculateSumChecksum(data, offset, length)
            Case HashAlgorithm.Sum32
                Return CalculateSum32Checksum(data, offset, length)
            Case HashAlgorithm.MD5
                Return CalculateMD5Checksum(data, offset, length)
            Case HashAlgorithm.SHA1
                Return CalculateSHA1Checksum(data, offset, length)
            Case HashAlgorithm.CRC32
                Return CalculateCRC32Checksum(data, offset, length)
            Case HashAlgorithm.EPT1CRC16
                Return CalculateEPT1CRC16Checksum(data, offset, length)
            Case Else
                Throw New NotSupportedException
        End Select
    End Function

    ''' <summary>
    ''' Each helper returns an empty string for a null array; offset and length pass straight to
    ''' ComputeHash, which rejects ranges outside the array.
    ''' </summary>
    Private Shared Function CalculateSumChecksum(ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
        If data Is Nothing Then
            Return String.Empty
        Else
            Dim hashProvider As New SumHashProvider
            Dim hash() As Byte = hashProvider.ComputeHash(data, offset, length)
            Return BitConverter.ToString(hash, 0, hash.Length).Replace("-", "")
        End If
    End Function

    Private Shared Function CalculateMD5Checksum(ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
        If data Is Nothing Then
            Return String.Empty
        Else
            Dim hashProvider As New System.Security.Cryptography.MD5CryptoServiceProvider
            Dim hash() As Byte = hashProvider.ComputeHash(data, offset, length)
            Return BitConverter.ToString(hash, 0, hash.Length).Replace("-", "")
        End If
    End Function

    Private Shared Function CalculateSHA1Checksum(ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
        If data Is Nothing Then
            Return String.Empty
        Else
            Dim hashProvider As New System.Security.Cryptography.SHA1CryptoServiceProvider
            Dim hash() As Byte = hashProvider.ComputeHash(data, offset, length)
            Return BitConverter.ToString(hash, 0, hash.Length).Replace("-", "")
        End If
    End Function

    Private Shared Function CalculateCRC32Checksum(ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
        If data Is Nothing Then
            Return String.Empty
        Else
            Dim hashProvider As New CRC32HashProvider()
            Dim hash() As Byte = hashProvider.ComputeHash(data, offset, length)
            Return BitConverter.ToString(hash, 0, hash.Length).Replace("-", "")
        End If
    End Function

    Private Shared Function CalculateEPT1CRC16Checksum(ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
        If data Is Nothing Then
            Return String.Empty
        Else
            Dim hashProvider As New EPT1CRC16HashProvider()
            Dim hash() As Byte = hashProvider.ComputeHash(data, offset, length)
            Return BitConverter.ToString(hash, 0, hash.Length).Replace("-", "")
        End If
    End Function

    Private Shared Function CalculateSum32Checksum(ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
        If data Is Nothing Then
            Return String.Empty
        Else
            Dim hashProvider As New Sum32HashProvider
            Dim hash() As Byte = hashProvider.ComputeHash(data, offset, length)
            Return BitConverter.ToString(hash, 0, hash.Length).Replace("-", "")
        End If
    End Function

End Class
End Namespace
