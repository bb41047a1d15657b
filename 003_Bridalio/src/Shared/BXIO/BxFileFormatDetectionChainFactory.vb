' Builds the ordered list of format detectors that BxFileFormatDetection walks in turn, stopping
' at the first one that returns something other than Unknown; every call makes a new list and new
' detector instances.
Imports System.Collections.ObjectModel
Namespace [Shared].BXIO
  Friend Class BxFileFormatDetectionChainFactory
    Public Shared Function CreateHexFormatDetectionChain() As ReadOnlyCollection(Of IHexFileFormatDetectionAlgorithm)

      Dim mylist As New List(Of IHexFileFormatDetectionAlgorithm)
      mylist.Add(New BxFileFormatDetectionIntelHexAlgo)
      mylist.Add(New BxFileFormatDetectionMotorolaSRecordAlgo)
      mylist.Add(New BxFileFormatDetectionStraightHexAlgo)
      mylist.Add(New BxFileFormatDetectionTektronixAlgo)
      mylist.Add(New BxFileFormatDetectionTektronixExtendedAlgo)
      mylist.Add(New BxFileFormatDetectionJedecAlgo)
      mylist.Add(New BxFileFormatDetectionAsciiSpace)
      mylist.Add(New BxFileFormatDetectionAsciiHex)
      ' Kept last because it never returns Unknown.
      mylist.Add(New BxFileFormatBinaryDetection)

      Return New ReadOnlyCollection(Of IHexFileFormatDetectionAlgorithm)(mylist)
    End Function
  End Class
End Namespace
