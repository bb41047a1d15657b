' Loads one chip variant's package, signature bytes and per-pin settings from the chip database,
' or builds a comparable variant by parsing an external configuration file, and then maps those
' chip pins onto adapter socket pins once a programmer is chosen. Both constructors call
' PreparePinConnections, so pins that are not described keep fixed "Not Used" defaults in 256-slot
' arrays indexed by pin number minus one. SetProgrammerID must run after construction to rebuild
' the adapted arrays, which are sized to the socket pin count. It writes each socket slot through
' SetAdaptedPinData. Indexed read-only properties expose both pin sets and the signatures.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Bridalio.Windows.Forms
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Database


Namespace Hardware

    Public Class BxChipVariantData

        ''' <summary>
        ''' Database handle taken from DBAccess.GetInstance(ChipDb) in both constructors;
        ''' SetProgrammerID depends on it being set.
        ''' </summary>
        Private mDb As DBAccess

        Private mChipVariantID As Integer
        ''' <summary>
        ''' Assigned only after the variant query returns exactly one row; the file-based
        ''' constructor never sets it, so it stays 0 there and SetProgrammerID queries then use 0.
        ''' </summary>
        ReadOnly Property ChipVariantID As Integer
            Get
                Return mChipVariantID
            End Get
        End Property

        ''' <summary>
        ''' ReadOnly field, so only the constructors can assign it; the file-based constructor
        ''' rewrites it several times as it learns the package.
        ''' </summary>
        Public ReadOnly ChipVariantName As String

        ''' <summary>
        ''' In the file-based constructor, 0 means "no package chosen yet" and triggers the DIP
        ''' fallback at the end, while -1 marks a failed housing lookup and is left as is.
        ''' </summary>
        Public ReadOnly mPackageID As Integer
        Friend ReadOnly mPackageName As String
        Friend ReadOnly mPackageType As BxPackageType
        ''' <summary>
        ''' Set only when HorizontalPins is positive, otherwise 0; SetAdaptedPinData divides by it
        ''' to build BGA row/column labels.
        ''' </summary>
        ReadOnly mVerticalPinCount As Integer

        ''' <summary>
        ''' Holds one entry per Signature row for database variants; the file-based constructor
        ''' starts with a single empty slot and fills two only for one algorithm ID.
        ''' </summary>
        Private mSignatures() As BxChipSignature

        ''' <summary>
        ''' Key into PinConnection used by both the constructor and SetProgrammerID to fetch the pin
        ''' list; not assigned by the file-based constructor.
        ''' </summary>
        Friend ReadOnly PinConnectID As Integer

        Private mPinCount As Integer
        ''' <summary>
        ''' All chip pin arrays have 256 slots, and pin number N lives at index N-1;
        ''' PreparePinConnections resets every array here except mPinModeID, which keeps 0 for
        ''' undescribed pins.
        ''' </summary>
        Private mPinModeID(255) As Integer
        Private mPinName(255) As String
        Private mPinCode(255) As Byte
        Private mPinConInitStateCode(255) As Byte
        Private mPinConPowerOnPosition(255) As Byte
        Private mPinPullUpDown(255) As Byte
        Private mPinSocketAmplifier(255) As Boolean
        Private mPinConTestMinValue(255) As Byte

        ''' <summary>
        ''' Default indexer, so variant(0) returns the pin mode ID of chip pin 1.
        ''' </summary>
        Default ReadOnly Property PinModeID(index As Integer) As Integer
            Get
                Return mPinModeID(index)
            End Get
        End Property

        ReadOnly Property PinCount As Integer
            Get
                Return mPinCount
            End Get
        End Property

        ReadOnly Property PackageType As BxPackageType
            Get
                Return mPackageType
            End Get
        End Property

        ''' <summary>
        ''' Filled only by the database constructor, from the last row of the pin query, which is
        ''' the highest pin number because that query is ordered by PinNumber.
        ''' </summary>
        Private mBX32PositionPin1 As Integer
        Private mAdapterAddressExtension As Byte
        Private mAdapterAddressExtensionBits As Byte
        Private mAdapterShiftRegisterClockPin As Integer
        Private mAdapterShiftRegisterDataPin As Integer

        ''' <summary>
        ''' The adapted arrays start with 48 slots and are replaced in SetProgrammerID by arrays
        ''' sized to the socket pin count, so every index is a socket pin number minus one.
        ''' </summary>
        Private mAdaptedPinName(47) As String
        ReadOnly Property AdaptedPinName(index As Integer) As String
            Get
                Return mAdaptedPinName(index)
            End Get
        End Property

        Private mAdaptedPinCode(47) As Byte
        ReadOnly Property AdaptedPinCode(index As Integer) As Byte
            Get
                Return mAdaptedPinCode(index)
            End Get
        End Property

        Private mAdaptedPinConInitStateCode(47) As Byte
        ReadOnly Property AdaptedPinConInitStateCode(index As Integer) As Byte
            Get
                Return mAdaptedPinConInitStateCode(index)
            End Get
        End Property

        Private mAdaptedPinConPowerOnPosition(47) As Byte
        ReadOnly Property AdaptedPinConPowerOnPosition(index As Integer) As Byte
            Get
                Return mAdaptedPinConPowerOnPosition(index)
            End Get
        End Property

        Private mAdaptedPinConTestMinValue(47) As Byte
        ReadOnly Property AdaptedPinConTestMinValue(index As Integer) As Byte
            Get
                Return mAdaptedPinConTestMinValue(index)
            End Get
        End Property

        Private mAdaptedPinPullUpDown(47) As Byte
        ReadOnly Property AdaptedPinPullUpDown(index As Integer) As Byte
            Get
                Return mAdaptedPinPullUpDown(index)
            End Get
        End Property

        Private mAdaptedPinSocketAmplifier(47) As Boolean
        ReadOnly Property AdaptedPinSocketAmplifier(index As Integer) As Boolean
            Get
                Return mAdaptedPinSocketAmplifier(index)
            End Get
        End Property

        ''' <summary>
        ''' Per socket pin: -1 means no supply signal is routed there; otherwise it holds the Code
        ''' of the supply pin mode already placed, so a second, different supply can be detected.
        ''' </summary>
        Private mPinIsConnectedToSupplyPinCode(47) As Integer

        ''' <summary>
        ''' Derived from the array length, so it reports 48 before SetProgrammerID has run and the
        ''' socket pin count afterwards.
        ''' </summary>
        ReadOnly Property AdaptedPinCount As Integer
            Get
                Return mAdaptedPinCode.GetUpperBound(0) + 1
            End Get
        End Property


        ReadOnly Property AdapterShiftRegisterClockPin As Integer
            Get
                Return mAdapterShiftRegisterClockPin
            End Get
        End Property
        ReadOnly Property AdapterShiftRegisterDataPin As Integer
            Get
                Return mAdapterShiftRegisterDataPin
            End Get
        End Property

        ''' <summary>
        ''' Chip pin label per socket pin: "" when unused, a plain number or a BGA letter-number
        ''' form, or a comma-joined list such as "3, 5" when a supply row takes over a socket pin
        ''' already holding a non-supply signal.
        ''' </summary>
        Private mAdaptedChipPinNumber(47) As String
        ReadOnly Property AdaptedChipPinNumber(index As Integer) As String
            Get
                Return mAdaptedChipPinNumber(index)
            End Get
        End Property

        ''' <summary>
        ''' Caches the last programmer handled; it starts at 0, so SetProgrammerID(0) on a fresh
        ''' object returns at once.
        ''' </summary>
        Private mProgrammerID As Integer
        ''' <summary>
        ''' These support fields are overwritten once per ProgSupport row in SetProgrammerID, so the
        ''' last matching row wins and zero rows leave earlier values in place.
        ''' </summary>
        Private SupportStateName As String
        Private SupportUsable As Boolean
        Private ProgrammerName As String
        Private Adapter As String
        Private CommentsVariantUser As String

        ''' <summary>
        ''' Reads the variant with its chip and package in one join, then its signatures, then its
        ''' pin list. It returns early after a message box, with the remaining fields at their
        ''' defaults, when either lookup is out of range.
        ''' </summary>
        Public Sub New(ByVal ChipVariantID As Integer)
            Dim dat As DataTable = New DataTable

            mDb = DBAccess.GetInstance(DataBaseEnum.ChipDb)
            dat = mDb.GetDataTable("SELECT * FROM " _
                                   & "ChipVariant, Chip, Package " _
                                   & "WHERE ChipVariant.ChipVariantID = " & ChipVariantID _
                                   & "  AND ChipVariant.ChipID = Chip.ChipID   " _
                                   & "AND ChipVariant.PackageID = Package.PackageID ")

            ' Exactly one row is required; zero means the ID or a joined chip/package row is
            ' missing, and more would make row 0 ambiguous.
            If dat.Rows.Count <> 1 Then
                BxMsgBox.ShowDialog(Strings.Database.DatabaseErrorMissingSomeWorkData & " " & ChipVariantID)
                Exit Sub
            End If
            mChipVariantID = ChipVariantID

            Dim row As DataRow = dat.Rows(0)
            ChipVariantName = row("Name").ToString
            PinConnectID = row("PinConnectID")
            mPackageName = row("Name1").ToString
            ' The raw PackageType column goes through Number.BxValPlus before BxChipType maps it
            ' to the enum.
            mPackageType = BxChipType.GetPackageType(Number.BxValPlus(row("PackageType")))
            If CInt(row("HorizontalPins")) > 0 Then
                ' Int truncates the quotient, e.g. PinCount 100 with HorizontalPins 10 gives 10,
                ' and 50 with 6 gives 8.
                mVerticalPinCount = Int(CInt(row("PinCount")) / CInt(row("HorizontalPins")))
            End If
            mPackageID = row("PackageID")
            mPinCount = row("PinCount")

            dat = mDb.GetDataTable("SELECT * FROM Signature WHERE Signature.ChipVariantID = " & ChipVariantID)

            Dim i As Integer = 0
            ' ReDim to Rows.Count - 1 gives an empty array when there are no signature rows, so
            ' SignatureCount is then 0.
            ReDim mSignatures(dat.Rows.Count - 1)
            For Each row In dat.Rows
                mSignatures(i) = New BxChipSignature(row("Address"), row("Data"), row("Mask").ToString)
                i += 1
            Next

            ' Defaults must be written before the pin rows, so pins absent from PinConnect still
            ' read as "Not Used" with code 127.
            PreparePinConnections()

            ' Ordered by PinNumber, so the last row carries the highest pin and supplies the
            ' PositionPin1 and AdapterAddressExtension values read below.
            dat = mDb.GetDataTable("SELECT PinMode.Name AS PMName, " _
                                                  & "Code, " _
                                                  & "PinConInitStateCode, " _
                                                  & "PinConPowerOnPosition, " _
                                                  & "PullUpDown, " _
                                                  & "PinConTestMinValue, " _
                                                  & "SocketAmplifier, " _
                                                  & "PinNumber, " _
                                                  & "PositionPin1, " _
                                                  & "AdapterAddressExtension, " _
                                                  & "PinMode.PinModeID " _
                                                  & "FROM PinConnection, PinConnect, PinMode " _
                                                  & "WHERE PinConnection.PinConnectID = " & PinConnectID _
                                                  & "  AND PinConnection.PinConnectID = PinConnect.PinConnectID   " _
                                                  & "AND PinConnect.PinModeID = PinMode.PinModeID " _
                                                  & "ORDER BY PinConnect.PinNumber")

            ' The 1 to 256 row range matches the 256-slot pin arrays; outside it the pin settings
            ' are skipped after the message.
            If dat.Rows.Count < 1 Or dat.Rows.Count > 256 Then
                BxMsgBox.ShowDialog(Strings.Database.DatabaseErrorMissingPinConnectData & " " & ChipVariantID)
                Exit Sub
            End If

            mBX32PositionPin1 = dat.Rows(dat.Rows.Count - 1)("PositionPin1")
            mAdapterAddressExtension = dat.Rows(dat.Rows.Count - 1)("AdapterAddressExtension")

            For Each row In dat.Rows
                ' PinNumber is 1-based in the database; subtracting 1 gives the array slot, so pin
                ' 1 goes to index 0.
                Dim pinNumber As Integer = row("PinNumber") - 1
                mPinName(pinNumber) = row("PMName").ToString
                mPinCode(pinNumber) = CByte(row("Code"))
                mPinConInitStateCode(pinNumber) = row("PinConInitStateCode")
                mPinConPowerOnPosition(pinNumber) = row("PinConPowerOnPosition")
                mPinConTestMinValue(pinNumber) = row("PinConTestMinValue")
                mPinPullUpDown(pinNumber) = CByte(row("PullUpDown"))
                mPinSocketAmplifier(pinNumber) = row("SocketAmplifier")
                mPinModeID(pinNumber) = row("PinModeID")
            Next
        End Sub

        ''' <summary>
        ''' Resets the chip pin arrays to the unused-pin defaults: name "Not Used", code 127, init
        ''' state &amp;HFF, power-on position 10, pull setting &amp;H70 (112), socket amplifier on
        ''' and no test minimum. SetProgrammerID uses the same values and recognises an untouched
        ''' slot by code 127 together with pull setting 112.
        ''' </summary>
        Private Sub PreparePinConnections()
            ReDim mPinName(255)
            ReDim mPinCode(255)
            ReDim mPinConInitStateCode(255)
            ReDim mPinConPowerOnPosition(255)
            ReDim mPinPullUpDown(255)
            ReDim mPinSocketAmplifier(255)
            ReDim mPinConTestMinValue(255)

            For i As Integer = 0 To 255
                mPinName(i) = "Not Used"
                mPinCode(i) = 127
                mPinConInitStateCode(i) = &HFF
                mPinConPowerOnPosition(i) = 10
                mPinPullUpDown(i) = &H70
                mPinSocketAmplifier(i) = True
                mPinConTestMinValue(i) = 0 ' no limit
            Next

        End Sub

        'Import from Galep
        Public Sub New(ByVal G5ConfigFile As IO.FileInfo, ByVal LeaperConfigFile As IO.FileInfo)

            Dim data As System.Data.DataTable = New System.Data.DataTable

            ' Defaults first, so pins not named by any DefPin line keep the unused-pin values.
            PreparePinConnections()

            mDb = DBAccess.GetInstance(DataBaseEnum.ChipDb)

            ' Takes the text between the first pair of '#' characters in the full path, e.g.
            ' "C:\cfg\#X12#.cfg" gives "X12"; it is empty when there is no such pair and may be
            ' replaced later by the package name.
            ChipVariantName = Regex.Match(G5ConfigFile.FullName, "#(.*?)#").Groups(1).Value
            ' The whole file is read once here for the algorithm ID and DEVICE_PRAMS, then
            ' reopened below for line-by-line parsing.
            Dim sr As New IO.StreamReader(G5ConfigFile.FullName)

            Dim G5ConfigFileText As String = sr.ReadToEnd
            sr.Close()
            ' CInt of the captured digits throws when dw_algo_id is absent, because the group is
            ' then empty.
            Dim DW_algo_ID As Integer = CInt(Regex.Match(G5ConfigFileText, "dw_algo_id\s*=\s*(\d*)").Groups(1).Value)
            ' Takes the text after "DEVICE_PRAMS = :" up to the first ';' and splits it on single
            ' spaces after one pass that turns double spaces into single ones.
            Dim arrDEVICE_PRAMS() As String = Regex.Match(G5ConfigFileText, "DEVICE_PRAMS\s*=\s*:\s*([^;]*);").Groups(1).Value.Replace("  ", " ").Split(" ")

            ' Default is one signature slot left as Nothing; only the 6661 case below fills real
            ' entries.
            ReDim mSignatures(0)

            'list fetched 2015-09-30
            Select Case DW_algo_ID
                Case 10 'Atmel

                Case 389 To 391 'Atmel Behmel
                    '  Not Used for 8D11C with ID=40001

                Case 40001 'External EEPROM 24C02 24C16

                ' The sixth DEVICE_PRAMS token is parsed as hex and split into two signature
                ' bytes: high byte at address 0, low byte at address 1, e.g. "1E93" gives &H1E and
                ' &H93.
                Case 6661 'M16C/26A(182) ATT2376(ADL) USIP, SIL 
                    ReDim mSignatures(1)
                    '0101 PRAMs = :   3xx xxx TypeID xxxxxxxx ;
                    Dim iSignature As Integer = Integer.Parse(arrDEVICE_PRAMS(5), System.Globalization.NumberStyles.HexNumber)
                    mSignatures(0) = New BxChipSignature(0, (iSignature >> 8) And &HFF, "")
                    mSignatures(1) = New BxChipSignature(1, iSignature And &HFF, "")

            End Select

            ' Second pass over the same file, now one line at a time.
            sr = New IO.StreamReader(G5ConfigFile.FullName)

            ' Highest pin number, after offset, assigned by a DefPin line; used for the DIP
            ' package fallback at the end.
            Dim MaxX32Pin As Integer = 0
            ' Becomes 8 for TSOP 32 packages, shifting every DefPin pin number with wrap-around at
            ' the package pin count.
            Dim PinNoOffset As Integer = 0
            ' DefPin lines are applied only while the most recent CpdConfig line contained
            ' "SETUP".
            Dim TSOP32withThreePower = False

            Dim match As Match
            Dim lst_text As String
            Dim lst_value As String
            Try
            While sr.EndOfStream = False

                ' Splits each line at its first '=' into key and value; lines without '=' are
                ' ignored.
                match = Regex.Match(sr.ReadLine, "^([^=]*)=(.*);*$")

                If match.Success = True Then

                    ' The key is lowercased, so each Case compares against a lowercased literal;
                    ' keys like "defpin +" come from lines written as "DefPin += ...".
                    lst_text = match.Groups(1).Value.ToString.Trim.ToLower
                    lst_value = match.Groups(2).Value.Trim.ToString

                    ' The greedy (.*) keeps trailing semicolons in the value, so one is stripped
                    ' here.
                    If lst_value.EndsWith(";") Then lst_value = lst_value.Substring(0, lst_value.Length - 1)

                    Select Case lst_text
                        '----------------------------------------------------------------
                        ' Housing Galep lst_HOUSING_ID = ; 
                        '----------------------------------------------------------------
                        Case "lst_HOUSING_ID".ToLower
                            ' A non-numeric value makes CInt throw; the Finally below still closes
                            ' the reader.
                            If CInt(lst_value) > 0 Then
                                mPackageID = mDb.GetDataInteger("SELECT PackageID FROM Package WHERE Galep_lst_HOUSING_ID = " & lst_value, 1)
                                ' The -1 check treats that result as no matching package. The
                                ' message is shown and mPackageID stays -1, so the DIP fallback
                                ' below is not applied.
                                If mPackageID = -1 Then
                                    MsgBox("Unknown Galep housing ID " & lst_value & ". Please add this ID to the correct package! Complete list: C:\Program Files\GALEP5\def\galep32h.def")
                                Else
                                    ChipVariantName = mDb.GetDataString("SELECT Name FROM Package WHERE PackageID = " & mPackageID, 1) & " Version"
                                    mPinCount = mDb.GetDataInteger("SELECT PinCount FROM Package WHERE PackageID = " & mPackageID, 1)

                                    ' A package name containing "TSOP 32" switches on the offset
                                    ' of 8 for later DefPin lines, so the housing line must come
                                    ' before them to take effect.
                                    If ChipVariantName.Contains("TSOP 32") Then PinNoOffset = 8

                                End If
                            Else
                                ' Zero or negative housing ID resets to 0, which makes the end of
                                ' the constructor choose a DIP package instead.
                                mPackageID = 0
                            End If

                        Case "CpdConfig +".ToLower
                            'could be: CpdConfig + ConfigPinsSetup, DefPin, ConfigParametre, DefParam
                            If lst_value.Contains("SETUP") Then
                                ' Any value containing "SETUP" enables DefPin handling until a
                                ' later CpdConfig line without it.
                                TSOP32withThreePower = True
                            Else
                                TSOP32withThreePower = False
                            End If

                        Case "DefPin +".ToLower
                            '  DefPin + CP1, 1, "VDD";
                            If TSOP32withThreePower Then
                                ' The lazy prefix lets the regex capture the last number before
                                ' the quoted name: for CP1, 1, "VDD" it captures 1 and VDD.
                                match = Regex.Match(lst_value, "^.*?(\d+),\s""(.*)""")
                                If match.Success = True Then

                                    ' Example with offset 8 on a 32-pin package: file pin 30
                                    ' becomes 38, which exceeds 32 and wraps to 6.
                                    Dim PinNumber As Integer = CInt(match.Groups(1).Value) + PinNoOffset
                                    ' Wrap-around only applies once mPinCount is known, i.e. after
                                    ' a successful housing lookup.
                                    If (mPinCount > 0) AndAlso (PinNumber > mPinCount) Then PinNumber -= mPinCount

                                    ' Matches the captured name against PinMode.GalepPinName with
                                    ' LIKE, doubling single quotes so a name containing one stays
                                    ' inside the SQL string literal.
                                    mPinModeID(PinNumber - 1) = CByte(mDb.GetDataInteger("SELECT PinModeID FROM PinMode WHERE GalepPinName LIKE '" & match.Groups(2).Value.Replace("'", "''") & "'", 0))
                                    mPinCode(PinNumber - 1) = CByte(mDb.GetDataInteger("SELECT Code FROM PinMode WHERE PinModeID = " & mPinModeID(PinNumber - 1), 0))
                                    mPinConInitStateCode(PinNumber - 1) = &HFF
                                    mPinConPowerOnPosition(PinNumber - 1) = 10
                                    mPinName(PinNumber - 1) = mDb.GetDataString("SELECT Name FROM PinMode WHERE PinModeID = " & mPinModeID(PinNumber - 1), 1)
                                    ' Pins defined here get test minimum &HE, unlike the 0 (no
                                    ' limit) default of unused pins.
                                    mPinConTestMinValue(PinNumber - 1) = &HE
                                    MaxX32Pin = Math.Max(PinNumber, MaxX32Pin)

                                End If
                            End If

                    End Select

                End If

            End While
            Finally
                ' Closes the second reader whether parsing finishes or throws.
                sr.Close()
            End Try

            ' The package falls back to one named "DIP n" where n is the highest defined pin, e.g.
            ' highest pin 28 selects "DIP 28"; mPinCount is not updated by this fallback.
            If mPackageID = 0 Then 'Not set by Galeps list of housing ID's
                mPackageID = mDb.GetDataInteger("SELECT PackageID FROM Package WHERE Name LIKE 'DIP " & MaxX32Pin & "'", 1)
                ChipVariantName = mDb.GetDataString("SELECT Name FROM Package WHERE PackageID = " & mPackageID, 1) & " Version"
            End If

        End Sub


        ''' <summary>
        ''' Loads programmer support data for this variant and builds the socket-side pin arrays,
        ''' either through a remapping adapter or one-to-one. The shift register clock and data pins
        ''' are applied last.
        ''' </summary>
        Friend Sub SetProgrammerID(ByVal ProgrammerID As Integer)

            ' Skips all work when the same programmer is set again, so repeated calls keep the
            ' existing adapted arrays.
            If mProgrammerID = ProgrammerID Then Exit Sub
            mProgrammerID = ProgrammerID

            Dim dat As DataTable = mDb.GetDataTable("SELECT Programmer.Name as PName, " _
                                                    & "SupportState.Name as SSName, " _
                                                    & "Usable, " _
                                                    & "Adapter.Name AS AName," _
                                                    & "Adapter.ShiftRegisterClockPin, " _
                                                    & "Adapter.ShiftRegisterDataPin, " _
                                                    & "Adapter.ShiftRegisterBits, " _
                                                    & "CommentsUser  " _
                                                    & "FROM ProgSupport, SupportState, Programmer, Adapter " _
                                                    & "WHERE ProgSupport.ChipVariantID = " & ChipVariantID _
                                                    & "  AND ProgSupport.ProgrammerID = " & ProgrammerID _
                                                    & "  AND ProgSupport.ProgrammerID = Programmer.ProgrammerID   " _
                                                    & "AND ProgSupport.SupportStateID = SupportState.SupportStateID   " _
                                                    & "AND ProgSupport.AdapterID = Adapter.AdapterID")
            For Each row As DataRow In dat.Rows
                ProgrammerName = row("PName").ToString
                SupportStateName = row("SSName").ToString

                ' With test and debug features allowed, any Usable value of 1 or more counts as
                ' usable; otherwise only exactly 1 does.
                If GlobalProgrammerSettings.AllowTestAndDebugFeatures Then
                    SupportUsable = Number.BxValPlus(row("Usable")) >= 1
                Else
                    SupportUsable = Number.BxValPlus(row("Usable")) = 1
                End If

                Adapter = row("AName").ToString
                mAdapterShiftRegisterClockPin = row("ShiftRegisterClockPin")
                mAdapterShiftRegisterDataPin = row("ShiftRegisterDataPin")
                ' Reads ShiftRegisterBits from the last row of the table on every pass, so with
                ' several rows all fields still end up from the last one.
                mAdapterAddressExtensionBits = dat.Rows(dat.Rows.Count - 1)("ShiftRegisterBits")
                CommentsVariantUser = row("CommentsUser").ToString
            Next

            ' Looks only for a remapping adapter (Type1to1 = '0'); -1 selects the one-to-one
            ' branch, where socket pin equals chip pin.
            Dim AdapterID As Integer = mDb.GetDataInteger("SELECT a.AdapterID FROM ProgSupport ps, Adapter a WHERE ps.AdapterID = a.AdapterID AND ps.ProgrammerID = " & ProgrammerID & " AND ps.ChipVariantID = " & ChipVariantID & " AND A.Type1to1 = '0'", 1)
            Dim maxSocketPinNumber As Integer

            If (AdapterID <> -1) Then
                ' Joins each chip pin to its socket pin through AdapterConnections, dropping rows
                ' with socket pin 0 and ordering by socket pin, so several chip pins may share one
                ' socket pin.
                dat = mDb.GetDataTable("SELECT pm.Name AS PMName, " _
                                                            & "Code, " _
                                                            & "PinConInitStateCode, " _
                                                            & "PinConPowerOnPosition, " _
                                                            & "PullUpDown, " _
                                                            & "PinConTestMinValue, " _
                                                            & "SocketAmplifier, " _
                                                            & "SocketPin as SocketPinNumber, " _
                                                            & "ChipPin as ChipPinNumber, " _
                                                            & "PositionPin1, " _
                                                            & "SupplyPin    " _
                                                            & "FROM PinConnection pc, PinConnect c, PinMode pm, AdapterConnections ac   " _
                                                            & "WHERE pc.PinConnectID = c.PinConnectID   " _
                                                            & "  AND c.PinModeID = pm.PinModeID   " _
                                                            & "  AND c.PinNumber = ac.ChipPin   " _
                                                            & "  AND AdapterID = " & AdapterID _
                                                            & "     AND pc.PinConnectID = " & PinConnectID _
                                                            & "     AND ac.SocketPin <> 0   " _
                                                            & "ORDER BY ac.SocketPin")
                ' The socket pin count comes from the PinCount of the adapter's socket package,
                ' not from the highest socket pin used.
                maxSocketPinNumber = mDb.GetDataInteger("SELECT PinCount FROM Adapter a, Package p WHERE a.SocketPackageID = p.PackageID AND a.AdapterID = " & AdapterID, 0)
            Else
                ' One-to-one case: PinNumber is aliased as both socket and chip pin number so the
                ' loop below treats both cases alike.
                dat = mDb.GetDataTable("SELECT PinMode.Name AS PMName, " _
                                                    & "Code, " _
                                                    & "PinConInitStateCode, " _
                                                    & "PinConPowerOnPosition, " _
                                                    & "PullUpDown, " _
                                                    & "PinConTestMinValue, " _
                                                    & "SocketAmplifier, " _
                                                    & "PinNumber as SocketPinNumber, " _
                                                    & "PinNumber as ChipPinNumber, " _
                                                    & "PositionPin1, " _
                                                    & "SupplyPin " _
                                                    & "FROM PinConnection, PinConnect, PinMode " _
                                                    & "WHERE PinConnection.PinConnectID = " & PinConnectID _
                                                    & "  AND PinConnection.PinConnectID = PinConnect.PinConnectID   " _
                                                    & "AND PinConnect.PinModeID = PinMode.PinModeID " _
                                                    & "ORDER BY PinConnect.PinNumber")

                ' Ordered by PinNumber, so the last row gives the highest pin, which becomes the
                ' socket pin count.
                If dat.Rows.Count > 0 Then maxSocketPinNumber = dat.Rows(dat.Rows.Count - 1)("SocketPinNumber")
            End If

            If dat.Rows.Count < 1 Or dat.Rows.Count > 256 Then
                BxMsgBox.ShowDialog(Strings.Database.DatabaseErrorMissingPinConnectData & " " & ChipVariantID & " Programmer ID: " & ProgrammerID)
                Exit Sub
            End If

            ' Every adapted array is rebuilt to the socket pin count; a socket pin number above
            ' that count would index past the end.
            ReDim mAdaptedPinName(maxSocketPinNumber - 1)
            ReDim mAdaptedPinCode(maxSocketPinNumber - 1)
            ReDim mAdaptedPinConInitStateCode(maxSocketPinNumber - 1)
            ReDim mAdaptedPinConPowerOnPosition(maxSocketPinNumber - 1)
            ReDim mAdaptedPinPullUpDown(maxSocketPinNumber - 1)
            ReDim mAdaptedPinConTestMinValue(maxSocketPinNumber - 1)
            ReDim mAdaptedPinSocketAmplifier(maxSocketPinNumber - 1)
            ReDim mPinIsConnectedToSupplyPinCode(maxSocketPinNumber - 1)
            ReDim mAdaptedChipPinNumber(maxSocketPinNumber - 1)

            ' Same defaults as PreparePinConnections, plus -1 for "no supply connected" and an
            ' empty chip pin label.
            For i As Integer = 0 To maxSocketPinNumber - 1
                mAdaptedPinName(i) = "Not Used"
                mAdaptedPinCode(i) = 127
                mAdaptedPinConInitStateCode(i) = &HFF
                mAdaptedPinConPowerOnPosition(i) = 10
                mAdaptedPinPullUpDown(i) = &H70
                mAdaptedPinConTestMinValue(i) = 0 ' no test for unsued pins
                mAdaptedPinSocketAmplifier(i) = True
                mPinIsConnectedToSupplyPinCode(i) = -1
                mAdaptedChipPinNumber(i) = ""
            Next

            For Each row As DataRow In dat.Rows

                Dim SocketPinNumber As Integer = row("SocketPinNumber")
                ' A slot still holding code 127 and pull setting 112 (&H70) has not been written
                ' yet, so the first row for a socket pin takes it.
                If (mAdaptedPinCode(SocketPinNumber - 1) = 127) And (mAdaptedPinPullUpDown(SocketPinNumber - 1) = 112) Then

                    SetAdaptedPinData(SocketPinNumber, row("ChipPinNumber"), row)

                ElseIf mPinIsConnectedToSupplyPinCode(SocketPinNumber - 1) > -1 Then

                    ' A socket pin already carrying a supply accepts further supply rows only with
                    ' the same Code and throws otherwise; non-supply rows for it are ignored.
                    If row("SupplyPin") Then
                        If mPinIsConnectedToSupplyPinCode(SocketPinNumber - 1) <> CByte(row("Code")) Then
                            Throw New Exception("Database error: Chip variant ID: " & ChipVariantID & ", pin " & SocketPinNumber & " can't be connected with two different supply signals.")
                        End If
                    End If

                ElseIf row("SupplyPin") Then

                    ' A supply row overrides a non-supply signal already on this socket pin and
                    ' appends its chip pin to the label, e.g. "3" becomes "3, 5". A non-supply row
                    ' meeting an occupied non-supply slot changes nothing.
                    mAdaptedPinName(SocketPinNumber - 1) = row("PMName").ToString
                    mAdaptedPinCode(SocketPinNumber - 1) = CByte(row("Code"))
                    mAdaptedPinConInitStateCode(SocketPinNumber - 1) = row("PinConInitStateCode")
                    mAdaptedPinConPowerOnPosition(SocketPinNumber - 1) = row("PinConPowerOnPosition")
                    mAdaptedPinPullUpDown(SocketPinNumber - 1) = CByte(row("PullUpDown"))
                    mAdaptedPinConTestMinValue(SocketPinNumber - 1) = CByte(row("PinConTestMinValue"))
                    mAdaptedPinSocketAmplifier(SocketPinNumber - 1) = CBool(row("SocketAmplifier"))
                    mAdaptedChipPinNumber(SocketPinNumber - 1) = mAdaptedChipPinNumber(SocketPinNumber - 1) & ", " & row("ChipPinNumber").ToString

                End If

            Next

            ' Runs after the chip pins, so the shift register clock pin overwrites whatever was
            ' mapped to that socket pin with the PinMode whose Code is 78.
            If mAdapterShiftRegisterClockPin > 0 Then
                dat = mDb.GetDataTable("SELECT pm.Name AS PMName, " _
                                                           & "Code, " _
                                                           & "PinConInitStateCode, " _
                                                           & "PinConPowerOnPosition, " _
                                                           & "PullUpDown, " _
                                                           & "PinConTestMinValue, " _
                                                           & "SocketAmplifier, " _
                                                           & "SupplyPin " _
                                                           & "FROM PinMode pm WHERE pm.Code = 78")

                ' Chip pin 0 yields the label "0", or "A0" for BGA, because (0 - 1) \ n is 0 and
                ' (0 - 1) Mod n + 1 is 0 for any positive n.
                If dat.Rows.Count > 0 Then SetAdaptedPinData(mAdapterShiftRegisterClockPin, 0, dat.Rows(0))

            End If

            ' Same treatment for the data pin, using the PinMode with Code 79.
            If mAdapterShiftRegisterDataPin > 0 Then
                dat = mDb.GetDataTable("SELECT pm.Name AS PMName, " _
                                                           & "Code, " _
                                                           & "PinConInitStateCode, " _
                                                           & "PinConPowerOnPosition, " _
                                                           & "PullUpDown, " _
                                                           & "PinConTestMinValue, " _
                                                           & "SocketAmplifier, " _
                                                           & "SupplyPin " _
                                                           & "FROM PinMode pm WHERE pm.Code = 79")

                If dat.Rows.Count > 0 Then SetAdaptedPinData(mAdapterShiftRegisterDataPin, 0, dat.Rows(0))

            End If

        End Sub

        ''' <summary>
        ''' Applies adaption to a special pin
        ''' </summary>
        ''' <param name="SocketPinNumber">Adapter pin for application to programmers pin</param>
        ''' <param name="ChipPinNumber">Chips package pin for application to chips pin</param>
        ''' <param name="row">Data for adaption</param>
        Private Sub SetAdaptedPinData(ByVal SocketPinNumber As Integer, ByVal ChipPinNumber As Integer, ByVal row As DataRow)

            ' Writes every setting unconditionally, so a later call for the same socket pin
            ' replaces an earlier one.
            mAdaptedPinName(SocketPinNumber - 1) = row("PMName").ToString
            mAdaptedPinCode(SocketPinNumber - 1) = CByte(row("Code"))
            mAdaptedPinConInitStateCode(SocketPinNumber - 1) = row("PinConInitStateCode")
            mAdaptedPinConPowerOnPosition(SocketPinNumber - 1) = row("PinConPowerOnPosition")
            mAdaptedPinPullUpDown(SocketPinNumber - 1) = CByte(row("PullUpDown"))
            mAdaptedPinConTestMinValue(SocketPinNumber - 1) = CByte(row("PinConTestMinValue"))
            mAdaptedPinSocketAmplifier(SocketPinNumber - 1) = CBool(row("SocketAmplifier"))
            ' Records the supply Code so the loop in SetProgrammerID can reject a different supply
            ' on the same socket pin.
            If CBool(row("SupplyPin")) Then
                mPinIsConnectedToSupplyPinCode(SocketPinNumber - 1) = CByte(row("Code"))
            End If


            ' BGA labels use a letter for (pin - 1) \ mVerticalPinCount and a number for (pin - 1)
            ' Mod mVerticalPinCount + 1, e.g. pin 11 with 8 vertical pins gives "B3".
            If mPackageType = BxPackageType.Bga Then
                Dim Column As Integer = (ChipPinNumber - 1) \ mVerticalPinCount
                Dim Line As Integer = (ChipPinNumber - 1) Mod mVerticalPinCount + 1
                mAdaptedChipPinNumber(SocketPinNumber - 1) = Chr(Asc("A") + Column) & Line
            Else
                mAdaptedChipPinNumber(SocketPinNumber - 1) = ChipPinNumber.ToString
            End If

        End Sub

        ReadOnly Property BX32PositionPin1 As Integer
            Get
                Return mBX32PositionPin1
            End Get
        End Property

        ReadOnly Property AdapterAddressExtension As Byte
            Get
                Return mAdapterAddressExtension
            End Get
        End Property

        ''' <summary>
        ''' Holds ShiftRegisterBits from the last ProgSupport row read by SetProgrammerID, and 0
        ''' before it has run.
        ''' </summary>
        ReadOnly Property AdapterAddressExtensionBits As Byte
            Get
                Return mAdapterAddressExtensionBits
            End Get
        End Property

        ''' <summary>
        ''' Zero-based index; in the file-based case slots not filled by a known algorithm ID are
        ''' Nothing.
        ''' </summary>
        ReadOnly Property Signature(ByVal index As Integer) As BxChipSignature
            Get
                Return mSignatures(index)
            End Get
        End Property

        ReadOnly Property SignatureCount As Integer
            Get
                ' Counts array slots, including a single empty slot left by the file-based
                ' constructor.
                Return mSignatures.Length
            End Get
        End Property

    End Class

End Namespace
