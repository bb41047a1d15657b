' Loads one chip's description from the chip database into read-only fields: names, manufacturer,
' technology, current and power settings, DC voltages, signature-read methods, and its lists of
' memories and variants. The constructor works in a fixed order. It runs a joined base query,
' copies the fields from its first row, builds the method objects, loads the memories while adding
' up their byte counts, and then loads the variants, recording stopwatch timings into a string as
' it goes. GetChipDataVariant and GetLastUsedBufferByteNumber_ read the collections that the
' constructor fills. A private helper searches a directory tree for files by part number and
' prefers those in a folder that matches the manufacturer.
Imports Bridalio.Database
Imports Bridalio.Shared
Imports System.Collections.ObjectModel
Imports System.IO
Namespace Hardware

Public Class BxChipData 


   Private mDb As DBAccess
   Private mChipID As Int32

   ''' <summary>
   ''' Holds one entry per ChipVariant row of this chip. It stays empty when the chip ID is
   ''' negative.
   ''' </summary>
   Public ReadOnly ChipVariants As New Collection(Of BxChipVariantData)
   Public ReadOnly ChipMemories As New Collection(Of BxChipMemory)
   Public ReadOnly ManufacturerID As Int32
   Public ReadOnly ManufacturerName As String
   Public ReadOnly NamePreToken As String
   Public ReadOnly ShortName As String
   Public ReadOnly TechnologyID As Int32
   Public ReadOnly TechnologyName As String
   ''' <summary>
   ''' Mapped from TechnologyName in the constructor. The comparison ignores case.
   ''' </summary>
   Public ReadOnly Technology As BxChipTechnology
   Public ReadOnly CurrentMax As Int32
   Public ReadOnly WaitTimeAfterPowerUp As Int32
   Public ReadOnly PowerUpMethodID As Byte
   Public ReadOnly PowerDownMethodID As Byte
   Public ReadOnly ProgramChipWithBufferByDefaultOn As Boolean
   Public ReadOnly SetProtectionBitsByDefaultOn As Boolean
   ''' <summary>
   ''' Created when the field is initialized, so it exists even after the early return for negative
   ''' IDs. Only its properties are filled from the database.
   ''' </summary>
   Public ReadOnly DCSettings As New BxDCSettings()

   Friend ReadOnly ReadSigMethod As BxMethod
   Friend ReadOnly ReadSigCodeSnippetMethod As BxCodeSnippetMethod

   Friend ReadOnly UcpFirmwareFile As String

   Friend ReadOnly CommentsUser As String

   Public ReadOnly Property ChipID() As Int32
      Get
         Return mChipID
      End Get
   End Property

   Public ReadOnly Property FullName As String
      Get
         ' The prefix token is joined directly to the short name, so "X" and "123" give "X123".
         Return NamePreToken + ShortName
      End Get
   End Property

   Private mTotalByteCount As Int64
   ''' <summary>
   ''' The sum of ByteCount over all memories. It stays 0 when there are no memories or the chip ID
   ''' is negative.
   ''' </summary>
   Public ReadOnly Property TotalByteCount As Int64
      Get
         Return mTotalByteCount
      End Get
   End Property

   ''' <summary>
   ''' Linear search that returns the first variant with the ID, or Nothing if there is none, so
   ''' callers must check the result.
   ''' </summary>
   Public Function GetChipDataVariant(ChipVariantID As Int32) As BxChipVariantData
      For Each [variant] As BxChipVariantData In ChipVariants
         If [variant].ChipVariantID = ChipVariantID Then
            Return [variant]
         End If
      Next
      Return Nothing
   End Function

   ''' <summary>Erzeuge einen Chip aus dem Chip-Programming-Dropdownmenü</summary>
   Public Sub New(ChipID As Int32, ForAutoDetectOnly As Boolean)

      Dim MeasureString As String = "--------------------------------------" & vbCrLf
      Dim MeasureWatch As New BxStopWatch()
      MeasureWatch.Start()

      ' Stored before the early return, so ChipID reports the given value even when nothing else
      ' is loaded.
      mChipID = ChipID

      ' On this path every field keeps its default: strings are Nothing, numbers are 0, and
      ' collections are empty.
      If ChipID < 0 Then
         'Die Informationen dieses Chips werden in der "GetChipOrPackgeSettings" Prozedur aufgebaut!
         Return
      End If

      Dim LocalMeasureWatch As New BxStopWatch()
      LocalMeasureWatch.Start()
      mDb = DBAccess.GetInstance(DataBaseEnum.ChipDb)
      LocalMeasureWatch.Stop()
      MeasureString &= String.Format("GetInstance: {0:n0} ms" & vbCrLf, LocalMeasureWatch.ElapsedTime.TotalMilliseconds)

      'Zuerste die Basics auslesen
      LocalMeasureWatch.Start()
      ' The * brings in every column of the joined tables, including the DC settings and
      ' signature-method IDs read below. The aliases separate the several Name columns. The join
      ' returns one row per variant, and only row 0 is used, so the chip needs at least one
      ' variant, a technology, a manufacturer and a DCSettings row, or Rows(0) raises an
      ' exception.
      Dim SQLCommand As String = " SELECT cn.Name as Chipname, p.Name || ' ' || cv.Name as ChipvariantName, m.Name as ManufacturerName, t.Name as TechnologyName, *"
      SQLCommand &= "  FROM ChipVariant cv, Package p, Chip c, ChipName cn, Manufacturer m, DCSettings dc, Technology t"
      SQLCommand &= " WHERE c.ChipID = " & ChipID
      SQLCommand &= "   AND c.ChipID = cv.ChipID "
      SQLCommand &= "   AND cv.PackageID = p.PackageID "
      SQLCommand &= "   AND c.ChipID = cn.ChipID "
      SQLCommand &= "   AND c.TechnologyID = t.TechnologyID "
      SQLCommand &= "   AND c.ManufacturerID = m.ManufacturerID "
      SQLCommand &= "   AND c.DCSettingsID = dc.DCSettingsID"
      Dim Table As DataTable = mDb.GetDataTable(SQLCommand)
      LocalMeasureWatch.Stop()
      MeasureString &= String.Format("GetDataTable1: {0:n0} ms" & vbCrLf, LocalMeasureWatch.ElapsedTime.TotalMilliseconds)

      LocalMeasureWatch.Start()

      Dim ChipRow As DataRow = Table.Rows(0)

      ManufacturerID = ChipRow("ManufacturerID")
      ManufacturerName = ChipRow("ManufacturerName").ToString
      NamePreToken = ChipRow("NamePreToken").ToString()                  'Darstellungstoken aufbauen
      ShortName = ChipRow("Chipname").ToString()
      TechnologyName = ChipRow("TechnologyName").ToString
      TechnologyID = ChipRow("TechnologyID")
      ' Lowercasing makes the match independent of how the database spells the case. Any other
      ' name throws and stops the construction.
      Select Case TechnologyName.ToLower
         Case "eprom" : Technology = BxChipTechnology.Eprom
         Case "eeprom" : Technology = BxChipTechnology.EEprom
         Case "flash" : Technology = BxChipTechnology.Flash
         Case "microcontroller" : Technology = BxChipTechnology.Microcontroller
         Case "serial eeprom" : Technology = BxChipTechnology.Serial
         Case "nvram" : Technology = BxChipTechnology.NVRam
         Case "pld" : Technology = BxChipTechnology.PLD
         Case "nand flash" : Technology = BxChipTechnology.NANDFlash
         Case Else : Throw New Exception("Unknown technology string '" & TechnologyName & "'")
      End Select
      CurrentMax = ChipRow("CurrentMax")
      If TechnologyID = 5 Then
         'Microcontroller haben immer +100mA im Chip stecken #2006-1124
         CurrentMax += 100
      End If

      WaitTimeAfterPowerUp = ChipRow("WaitTimeAfterPowerUp")
      PowerUpMethodID = ChipRow("PowerUpMethodID")
      PowerDownMethodID = ChipRow("PowerDownMethodID")
      ProgramChipWithBufferByDefaultOn = ChipRow("ProgramChipWithBufferByDefaultOn")
      SetProtectionBitsByDefaultOn = ChipRow("SetProtectionBitsByDefaultOn")

      ' Voltages for VCC, VHH and VPP are copied one to one for each operation: read, read
      ' options, program, erase, ID, protect and unprotect. Only VCC also has verify limits and
      ' VCCIO.
      DCSettings.VCC_Read = ChipRow("VCC_Read")
      DCSettings.VCC_ReadOptions = ChipRow("VCC_ReadOptions")
      DCSettings.VCC_VerifyMin = ChipRow("VCC_VerifyMin")
      DCSettings.VCC_VerifyMax = ChipRow("VCC_VerifyMax")
      DCSettings.VCC_Program = ChipRow("VCC_Program")
      DCSettings.VCC_Erase = ChipRow("VCC_Erase")
      DCSettings.VCC_ID = ChipRow("VCC_ID")
      DCSettings.VCC_Protect = ChipRow("VCC_Protect")
      DCSettings.VCC_Unprotect = ChipRow("VCC_Unprotect")
      DCSettings.VCCIO = ChipRow("VCCIO")

      DCSettings.VHH_Read = ChipRow("VHH_Read")
      DCSettings.VHH_ReadOptions = ChipRow("VHH_ReadOptions")
      DCSettings.VHH_Program = ChipRow("VHH_Program")
      DCSettings.VHH_Erase = ChipRow("VHH_Erase")
      DCSettings.VHH_ID = ChipRow("VHH_ID")
      DCSettings.VHH_Protect = ChipRow("VHH_Protect")
      DCSettings.VHH_Unprotect = ChipRow("VHH_Unprotect")

      DCSettings.VPP_Read = ChipRow("VPP_Read")
      DCSettings.VPP_ReadOptions = ChipRow("VPP_ReadOptions")
      DCSettings.VPP_Program = ChipRow("VPP_Program")
      DCSettings.VPP_Erase = ChipRow("VPP_Erase")
      DCSettings.VPP_ID = ChipRow("VPP_ID")
      DCSettings.VPP_Protect = ChipRow("VPP_Protect")
      DCSettings.VPP_Unprotect = ChipRow("VPP_Unprotect")

      LocalMeasureWatch.Stop()
      MeasureString &= String.Format("Zuweisung der gelesenen Tabelle: {0:n0} ms" & vbCrLf, LocalMeasureWatch.ElapsedTime.TotalMilliseconds)

      LocalMeasureWatch.Start()
      ' Built after the basic fields so that Me.ChipID is already set. The IDs come from the chip
      ' row.
      ReadSigMethod = New BxMethod(ChipRow("ReadSigID"), Me.ChipID, -1)
      ReadSigCodeSnippetMethod = New BxCodeSnippetMethod(ChipRow("ReadSigCodeSnippetID"), Me.ChipID, 0)
      LocalMeasureWatch.Stop()
      MeasureString &= String.Format("ReadSigMethod: {0:n0} ms" & vbCrLf, LocalMeasureWatch.ElapsedTime.TotalMilliseconds)

      LocalMeasureWatch.Start()
      ' A null file name is stored as "", so callers can test for an empty string.
      If ChipRow("UcpFirmwareFile") IsNot DBNull.Value Then
         UcpFirmwareFile = ChipRow("UcpFirmwareFile").ToString
      Else
         UcpFirmwareFile = ""
      End If
      ' ToString turns DBNull into an empty string.
      CommentsUser = ChipRow("CommentsUser").ToString

      ' Each memory is loaded by its ID, with ForAutoDetectOnly passed through. For example,
      ' memories of 32768 and 512 bytes give a TotalByteCount of 33280.
      Table = mDb.GetDataTable("SELECT ChipMemoryID FROM ChipMemory WHERE ChipID = " & ChipID)
      For Each ChipMemoryRow As DataRow In Table.Rows
         Dim ChipMemory As New BxChipMemory(ChipID, ChipMemoryRow("ChipMemoryID"), ForAutoDetectOnly)
         mTotalByteCount += ChipMemory.ByteCount
         ChipMemories.Add(ChipMemory)
      Next
      LocalMeasureWatch.Stop()
      MeasureString &= String.Format("BxChipMemory Objekte erstellen: {0:n0} ms" & vbCrLf, LocalMeasureWatch.ElapsedTime.TotalMilliseconds)


      LocalMeasureWatch.Start()
      ' Variants are loaded one at a time by ID, in whatever order the query returns them, because
      ' there is no ORDER BY. That order is the order GetChipDataVariant searches.
      Table = mDb.GetDataTable("SELECT ChipVariantID FROM ChipVariant WHERE ChipID = " & ChipID)
      LocalMeasureWatch.Stop()
      MeasureString &= String.Format("GetDataTable1 : {0:n0} ms" & vbCrLf, LocalMeasureWatch.ElapsedTime.TotalMilliseconds)

      LocalMeasureWatch.Start()
      For Each ChipVariantRow As DataRow In Table.Rows
         Dim ChipVariant As New BxChipVariantData(ChipVariantRow("ChipVariantID"))
         ChipVariants.Add(ChipVariant)
      Next
      LocalMeasureWatch.Stop()

      MeasureString &= String.Format("Iterieren über New BxChipVariantData() : {0:n0} ms" & vbCrLf, LocalMeasureWatch.ElapsedTime.TotalMilliseconds)

      LocalMeasureWatch.Start()
      MeasureWatch.Stop()
   End Sub

   ''' <summary>
   ''' Returns the largest BufferLastUsedWordAddress over all memories. It is 0 when there are no
   ''' memories, because LastUsedAddress starts at 0.
   ''' </summary>
   Public Function GetLastUsedBufferByteNumber_() As Int64
      ' For example, memories whose BufferLastUsedWordAddress is 0x7FFF and 0x1FF give 0x7FFF.
      Dim LastUsedAddress As Int64
      For Each Mem As BxChipMemory In Me.ChipMemories
         LastUsedAddress = Math.Max(LastUsedAddress, Mem.UserSettings.BufferLastUsedWordAddress)
      Next
      Return LastUsedAddress
   End Function

   ''' <summary>
   ''' Initialisiere einen Chip mit der Eingabe (im Alignhandler!!)
   ''' </summary>
   ''' <param name="ChipName">Der Chipname, der eingegeben wurde</param>
   ''' <param name="PreselectedManufacturerID">Eine vorselektierte Herstellerid, falls mehrere Chips mit dem gleichen Namen existieren</param>
   Public Sub New(ChipName As String, PreselectedManufacturerID As Int32)
   End Sub

   ''' <summary>
   ''' Walks exactly three folder levels under a fixed base directory and collects files whose names
   ''' begin with Partnumber. Files whose second-level folder name equals Manufacturer go into a
   ''' separate list, which is returned when it is not empty; otherwise every other match is
   ''' returned. With the default empty Manufacturer, no folder name is equal to it, so all matches
   ''' land in the general list.
   ''' </summary>
   Private Function SearchG5ConfigFiles(Partnumber As String, Optional Manufacturer As String = "") As Collection(Of FileInfo)

      Dim G5Path As New DirectoryInfo("C:\Programme\Galep5\def\cfg\g5")
      Dim ManufacturerMatchedFilesCollection As New Collection(Of FileInfo)
      Dim MatchedFilesCollection As New Collection(Of FileInfo)

      For Each g5av2 As DirectoryInfo In G5Path.GetDirectories
         For Each FirstLayer As DirectoryInfo In g5av2.GetDirectories
            For Each SecondLayer As DirectoryInfo In FirstLayer.GetDirectories
               ' The pattern Partnumber & "*.*" makes this a prefix match on the file name.
               For Each MatchedFile As FileInfo In SecondLayer.GetFiles(Partnumber & "*.*")
                  If FirstLayer.Name = Manufacturer Then
                     ManufacturerMatchedFilesCollection.Add(MatchedFile)
                  Else
                     MatchedFilesCollection.Add(MatchedFile)
                  End If
               Next MatchedFile
            Next SecondLayer
         Next FirstLayer
      Next g5av2

      If ManufacturerMatchedFilesCollection.Count > 0 Then
         Return ManufacturerMatchedFilesCollection
      Else
         Return MatchedFilesCollection
      End If

   End Function

End Class

End Namespace
