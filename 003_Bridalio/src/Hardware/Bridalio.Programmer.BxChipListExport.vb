' Writes a text file that lists each usable chip variant for one programmer and hardware version,
' with its manufacturer, name, package variant, variant ID and signature bytes. A single instance,
' created on first use of Singleton, holds the chip database connection. SaveChipListFile runs one
' joined query. The loop then merges the signature rows of each variant into a single output line,
' which assumes that rows with the same ChipVariantID arrive one after another.
Imports Bridalio.Database
Imports System.IO

Namespace Hardware
Public Class BxChipListExport

   Private mDb As DBAccess

   Private Sub New()
      mDb = DBAccess.GetInstance(DataBaseEnum.ChipDb)
   End Sub

   Private Shared mSingleton As BxChipListExport
   ''' <summary>
   ''' Created on first access. The private constructor stops other code from creating more
   ''' instances, so every caller shares one DBAccess handle.
   ''' </summary>
   Public Shared ReadOnly Property Singleton() As BxChipListExport
      Get
         If mSingleton Is Nothing Then
            mSingleton = New BxChipListExport
         End If
         Return mSingleton
      End Get
   End Property

   ''' <summary>
   ''' Writes one line per variant in the form "Manufacturer; Name;Variant;ID;signatures". For
   ''' example, variant 42 with signature rows (0, 0x1E) and (1, 0x95) gives "M; N;P V;42;0x0: 0x1E,
   ''' 0x1: 0x95". A variant without signatures ends in ";".
   ''' </summary>
   Public Sub SaveChipListFile(ByVal ProgrammerShortName As String, ByVal HardwareVersion As Integer, ByVal Filename As String)
      Dim Writer As New StreamWriter(Filename)

      Application.UseWaitCursor = True

      ' Name joins the prefix token to the chip name, and Variant joins the package name and
      ' variant name with a space. The LEFT OUTER JOIN keeps variants that have no Signature rows;
      ' such rows carry null Address and Data.
      Dim Cmd As String = "SELECT m.Name AS Manufacturer, c.NamePreToken || cn.Name AS Name, p.Name || ' ' || cv.name as Variant, cv.ChipVariantID, s.Address, s.Data"
      Cmd &= "  FROM Chip c, Package p, ChipName cn, ChipVariant cv, Manufacturer m, ProgSupport ps"
      Cmd &= "  LEFT OUTER JOIN Signature s ON ps.ChipVariantID = s.ChipVariantID"
      Cmd &= " WHERE c.ChipID = cn.ChipID"
      Cmd &= "   AND cv.PackageID = p.PackageID"
      Cmd &= "   AND c.ChipID = cv.ChipID"
      Cmd &= "   AND c.ManufacturerID = m.ManufacturerID"
      Cmd &= "   AND cv.ChipVariantID = ps.ChipVariantID"
      Cmd &= "   AND ps.HardwareVersion = " & HardwareVersion.ToString
      ' Single quotes are doubled so the short name stays inside the string literal. Because LIKE
      ' is used, % or _ in the name act as wildcards.
      Cmd &= "   AND ps.ProgrammerID = (SELECT ProgrammerID from Programmer WHERE ShortName LIKE '" & Replace(ProgrammerShortName, "'", "''") & "')"
      ' Only variants whose support state is flagged Usable = 1 are exported.
      Cmd &= "   AND ps.SupportStateID IN (SELECT SupportStateID FROM SupportState WHERE Usable = 1)"
      Cmd &= " ORDER BY m.Name, c.NamePreToken, cn.Name, p.name, cv.name, s.Address"
      Dim Tab As DataTable = mDb.GetDataTable(Cmd)

      If Tab.Rows.Count > 0 Then
         ' -1 means that no variant line is pending yet, so the first row always starts a new
         ' line.
         Dim LastID As Integer = -1
         Dim DataLine As String = ""
         Dim manufacturerName As String = ""
         Dim name As String = ""
         Dim [variant] As String = ""

         For i As Integer = 0 To Tab.Rows.Count - 1
            Dim row As DataRow = Tab.Rows(i)

            ' When the variant ID changes, the line collected for the previous variant is written
            ' before the new variant's fields are captured.
            If CInt(row("ChipVariantID")) <> LastID Then
               If LastID > -1 Then
                  Writer.WriteLine(manufacturerName & "; " & name & ";" & [variant] & ";" & LastID.ToString & ";" & DataLine)
               End If
               manufacturerName = row("Manufacturer").ToString
               name = row("Name").ToString
               [variant] = row("Variant").ToString

               DataLine = ""
               LastID = CInt(row("ChipVariantID"))
            Else

               If DataLine <> "" Then
                  DataLine = DataLine & ", "
               End If
            End If

            ' A null Data value turns into "" through ToString, so no pair is added. Values are
            ' printed in hex without padding, so address 16 with data 255 becomes "0x10: 0xFF".
            If row("Data").ToString <> "" Then
               DataLine = DataLine & String.Format("0x{0:X}: 0x{1:X}", CLng(row("Address")), CLng(row("Data")))
            End If

         Next

         ' The loop writes a line only when the next ID appears, so the last variant has to be
         ' written here.
         If LastID > -1 Then
            Writer.WriteLine(manufacturerName & "; " & name & ";" & [variant] & ";" & LastID.ToString & ";" & DataLine)
         End If
      End If

      Writer.Close()

      Application.UseWaitCursor = False

   End Sub

End Class

End Namespace
