-- ChipDB.db3 in its plainest working form: the tables and columns the code queries, and the few
-- chips the chip jobs need. ChipDb.targets turns this file into ChipDB.db3 with sqlite3.
--
-- Chips: an Intern auto-detect probe (JEDEC signature read), a 29F010 parallel flash (DIP 32, and a
-- PLCC 32 variant the BX32/BX40 do not support) and a 24C16 serial EEPROM (DIP 8).
-- Versions are stored as BxUsbDeviceUtilities.GetVersionInteger values: "01.00" = 65536,
-- "02.00" = 131072, "02.06" = 132608, "03.00" = 196608.
-- PinMode.Code is the pin code sent to the programmer: 1 VCC, 2 VPP, 3 VHH, 4 GND, 5 VCCIO,
-- 16+n address line An, 48+n data line DQn, 64 CE#, 65 OE#, 66 WE#, 70 SDA, 71 SCL, 72 WP,
-- 78 SR_Clock, 79 SR_Data, 127 not used.

PRAGMA foreign_keys = OFF;
BEGIN TRANSACTION;

CREATE TABLE Manufacturer (ManufacturerID INTEGER PRIMARY KEY, Name TEXT NOT NULL, LpName TEXT NOT NULL DEFAULT '', DioName TEXT NOT NULL DEFAULT '');
INSERT INTO Manufacturer VALUES (1, 'Intern', '', ''), (2, 'AMD', 'AMD', 'AMD'), (3, 'Atmel', 'ATMEL', 'Atmel');

CREATE TABLE Technology (TechnologyID INTEGER PRIMARY KEY, Name TEXT NOT NULL);
INSERT INTO Technology VALUES (1, 'EPROM'), (2, 'EEPROM'), (3, 'Flash'), (4, 'Serial EEPROM'), (5, 'Microcontroller'), (6, 'NVRAM'), (7, 'PLD'), (8, 'NAND Flash');

CREATE TABLE Programmer (ProgrammerID INTEGER PRIMARY KEY, Name TEXT NOT NULL, ShortName TEXT NOT NULL, SocketPins INTEGER NOT NULL, LatestFirmwareVersion TEXT NOT NULL);
INSERT INTO Programmer VALUES
  (1, 'BX32 Batupo', 'BX32', 32, '01.06'),
  (2, 'BX32P Barlino', 'BX32P', 32, '01.06'),
  (3, 'BX40 Bagero', 'BX40', 40, '01.06'),
  (4, 'BX48 Batego', 'BX48', 48, '03.02'),
  (5, 'BX48 Batego II', 'BX48 II', 48, '03.02');

CREATE TABLE SupportState (SupportStateID INTEGER PRIMARY KEY, Name TEXT NOT NULL, Usable INTEGER NOT NULL);
INSERT INTO SupportState VALUES (1, 'Supported', 1), (2, 'Beta', 2), (3, 'Not supported', 0);

CREATE TABLE Package (PackageID INTEGER PRIMARY KEY, Name TEXT NOT NULL, PinCount INTEGER NOT NULL, Galep_lst_HOUSING_ID INTEGER NOT NULL DEFAULT 0, PackageType INTEGER NOT NULL DEFAULT 1, HorizontalPins INTEGER NOT NULL DEFAULT 0);
INSERT INTO Package VALUES (1, 'DIP 8', 8, 0, 1, 0), (8, 'DIP 32', 32, 0, 1, 0), (9, 'PLCC 32', 32, 0, 2, 0);

CREATE TABLE Adapter (AdapterID INTEGER PRIMARY KEY, Name TEXT NOT NULL, SocketPackageID INTEGER NOT NULL, ChipPackageID INTEGER NOT NULL, Type1to1 INTEGER NOT NULL, ShiftRegisterClockPin INTEGER NOT NULL DEFAULT 0, ShiftRegisterDataPin INTEGER NOT NULL DEFAULT 0, ShiftRegisterBits INTEGER NOT NULL DEFAULT 0);
INSERT INTO Adapter VALUES (1, 'No adapter', 0, -1, 1, 0, 0, 0);
CREATE TABLE AdapterConnections (AdapterID INTEGER NOT NULL, ChipPin INTEGER NOT NULL, SocketPin INTEGER NOT NULL);

CREATE TABLE DCSettings (DCSettingsID INTEGER PRIMARY KEY, Name TEXT NOT NULL,
  VCC_Read REAL NOT NULL, VCC_ReadOptions REAL NOT NULL, VCC_VerifyMin REAL NOT NULL, VCC_VerifyMax REAL NOT NULL, VCC_Program REAL NOT NULL,
  VCC_Erase REAL NOT NULL, VCC_Protect REAL NOT NULL, VCC_Unprotect REAL NOT NULL, VCC_ID REAL NOT NULL, VCCIO REAL NOT NULL,
  VHH_Read REAL NOT NULL, VHH_ReadOptions REAL NOT NULL, VHH_Program REAL NOT NULL, VHH_Erase REAL NOT NULL, VHH_Protect REAL NOT NULL, VHH_Unprotect REAL NOT NULL, VHH_ID REAL NOT NULL,
  VPP_Read REAL NOT NULL, VPP_ReadOptions REAL NOT NULL, VPP_Program REAL NOT NULL, VPP_Erase REAL NOT NULL, VPP_Protect REAL NOT NULL, VPP_Unprotect REAL NOT NULL, VPP_ID REAL NOT NULL);
INSERT INTO DCSettings VALUES
  (1, '5 V flash, 12 V sector protection', 5, 5, 4.5, 5.5, 5, 5, 5, 5, 5, 5,  0, 0, 0, 0, 12, 12, 0,  0, 0, 0, 0, 0, 0, 0),
  (2, '5 V serial EEPROM',                  5, 5, 4.5, 5.5, 5, 5, 5, 5, 5, 5,  0, 0, 0, 0, 0, 0, 0,  0, 0, 0, 0, 0, 0, 0);

CREATE TABLE Sequence (SequenceID INTEGER PRIMARY KEY, Name TEXT NOT NULL);
INSERT INTO Sequence VALUES (1, 'JEDEC autoselect'), (2, 'JEDEC byte program'), (3, 'JEDEC chip erase'), (4, 'JEDEC reset');
CREATE TABLE SeqStep (SeqStepID INTEGER PRIMARY KEY, SequenceID INTEGER NOT NULL, Address INTEGER NOT NULL, Data INTEGER NOT NULL);
INSERT INTO SeqStep (SequenceID, Address, Data) VALUES
  (1, 21845, 170), (1, 10922, 85), (1, 21845, 144),
  (2, 21845, 170), (2, 10922, 85), (2, 21845, 160),
  (3, 21845, 170), (3, 10922, 85), (3, 21845, 128), (3, 21845, 170), (3, 10922, 85), (3, 21845, 16),
  (4, 0, 240);

-- MethodType: BxMethodTypes (1 ReadSigID, 2 ReadChip, 3 ReadChipOptions, 4 ProgramChip, 5 EraseChip,
-- 6 ProtectChip, 7 UnprotectChip), which also names the sequence column BxMethod reads (the
-- 'Not supported' method needs one too); MethodByte: the method number the programmer runs;
-- BlockOperation: BxMethodBlockOptions (1 Blocked: the method runs sector by sector).
CREATE TABLE ChipMethod (MethodID INTEGER PRIMARY KEY, Name TEXT NOT NULL, MethodType INTEGER NOT NULL, MethodByte INTEGER NOT NULL,
  BlockOperation INTEGER NOT NULL DEFAULT 0, FitSequenceToA15A8 INTEGER NOT NULL DEFAULT 0,
  WaitTimeBeforePowerUp INTEGER NOT NULL DEFAULT 0, WaitTimeAfterPowerUp INTEGER NOT NULL DEFAULT 0,
  WaitTimeBeforePowerDown INTEGER NOT NULL DEFAULT 0, WaitTimeAfterPowerDown INTEGER NOT NULL DEFAULT 0);
INSERT INTO ChipMethod (MethodID, Name, MethodType, MethodByte, BlockOperation) VALUES
  (0, 'Not Supported', 3, 0, 0),
  (1, 'Read ID JEDEC', 1, 8, 0),
  (2, 'Read parallel', 2, 1, 0),
  (3, 'Program JEDEC byte', 4, 1, 0),
  (4, 'Erase JEDEC chip', 5, 1, 0),
  (5, 'Read I2C', 2, 20, 0),
  (6, 'Program I2C page', 4, 20, 0),
  (7, 'Erase I2C (overprogram FF)', 5, 20, 0),
  (8, 'Protect sectors 12 V', 6, 1, 1),
  (9, 'Unprotect sectors 12 V', 7, 1, 1),
  (10, 'Read sector protection', 3, 10, 0);
CREATE TABLE ChipMethodParameter (MethodID INTEGER NOT NULL, ParameterNumber INTEGER NOT NULL, Name TEXT NOT NULL, Description TEXT NOT NULL DEFAULT '',
  StandardValue TEXT NOT NULL DEFAULT '-', BitWidth INTEGER NOT NULL DEFAULT 8, UserOption INTEGER NOT NULL DEFAULT 0);
CREATE TABLE ChipParameterValue (ChipID INTEGER NOT NULL, ChipMemoryID INTEGER NOT NULL, MethodID INTEGER NOT NULL, ParameterNumber INTEGER NOT NULL,
  Value TEXT, Description TEXT NOT NULL DEFAULT '');

CREATE TABLE CodeSnippet (CodeSnippetID INTEGER PRIMARY KEY, Name TEXT NOT NULL, Code TEXT NOT NULL DEFAULT '', MethodType INTEGER NOT NULL DEFAULT 0);
INSERT INTO CodeSnippet VALUES (0, 'Not Supported', '', 0);
CREATE TABLE CodeParameter (ID INTEGER PRIMARY KEY, CodeSnippetID INTEGER NOT NULL, Name TEXT NOT NULL, UserOption INTEGER NOT NULL DEFAULT 0,
  UserOptionSort INTEGER NOT NULL DEFAULT 0, DefaultValue TEXT NOT NULL DEFAULT '-', Description TEXT NOT NULL DEFAULT '');
CREATE TABLE CodeParameterValue (ParameterID INTEGER NOT NULL, ChipID INTEGER NOT NULL, ChipMemoryID INTEGER NOT NULL, MethodType INTEGER NOT NULL DEFAULT 0,
  Value TEXT, Comment TEXT NOT NULL DEFAULT '', UserParameterSetID INTEGER NOT NULL DEFAULT 0);

CREATE TABLE ChipBlockStructure (ChipBlockStructureID INTEGER PRIMARY KEY, BlockStructureName TEXT NOT NULL);
INSERT INTO ChipBlockStructure VALUES (0, 'None'), (1, '8 sectors of 16 KiB');
CREATE TABLE ChipBlock (ChipBlockStructureID INTEGER NOT NULL, BlockNumber INTEGER NOT NULL, BlockName TEXT NOT NULL, StartAddress INTEGER NOT NULL, EndAddress INTEGER NOT NULL);
INSERT INTO ChipBlock VALUES
  (1, 1, 'Sector 0', 0, 16383), (1, 2, 'Sector 1', 16384, 32767), (1, 3, 'Sector 2', 32768, 49151), (1, 4, 'Sector 3', 49152, 65535),
  (1, 5, 'Sector 4', 65536, 81919), (1, 6, 'Sector 5', 81920, 98303), (1, 7, 'Sector 6', 98304, 114687), (1, 8, 'Sector 7', 114688, 131071);

CREATE TABLE Chip (ChipID INTEGER PRIMARY KEY, ManufacturerID INTEGER NOT NULL, TechnologyID INTEGER NOT NULL, DCSettingsID INTEGER NOT NULL,
  NamePreToken TEXT NOT NULL DEFAULT '', ChipBlockStructureID INTEGER NOT NULL DEFAULT 0, CommentsUser TEXT NOT NULL DEFAULT '',
  ProgramChipWithBufferByDefaultOn INTEGER NOT NULL DEFAULT 1, SetProtectionBitsByDefaultOn INTEGER NOT NULL DEFAULT 0,
  ReadSigID INTEGER NOT NULL DEFAULT 0, ReadSigCodeSnippetID INTEGER NOT NULL DEFAULT 0, ReadSigSequenceID INTEGER NOT NULL DEFAULT 0,
  PowerUpMethodID INTEGER NOT NULL DEFAULT 0, PowerDownMethodID INTEGER NOT NULL DEFAULT 0, CurrentMax INTEGER NOT NULL DEFAULT 50,
  UcpFirmwareFile TEXT, WaitTimeAfterPowerUp INTEGER NOT NULL DEFAULT 0);
INSERT INTO Chip (ChipID, ManufacturerID, TechnologyID, DCSettingsID, NamePreToken, ChipBlockStructureID, ReadSigID, ReadSigSequenceID, CurrentMax) VALUES
  (1, 1, 3, 1, '', 0, 1, 1, 50),
  (2, 2, 3, 1, 'AM', 1, 1, 1, 50),
  (3, 3, 4, 2, 'AT', 0, 0, 0, 10);
CREATE TABLE ChipName (ChipID INTEGER NOT NULL, NameID INTEGER PRIMARY KEY, Name TEXT NOT NULL);
INSERT INTO ChipName VALUES (1, 1, 'Autodetect JEDEC 32 pin'), (2, 2, '29F010'), (3, 3, '24C16');
CREATE TABLE ChipSpecialOption (ChipSpecialOptionID INTEGER PRIMARY KEY, Name TEXT NOT NULL);
CREATE TABLE ChipSpecialOptions (ChipID INTEGER NOT NULL, ChipSpecialOptionID INTEGER NOT NULL);

CREATE TABLE PinMode (PinModeID INTEGER PRIMARY KEY, Name TEXT NOT NULL, Code INTEGER NOT NULL, Color TEXT NOT NULL DEFAULT 'Black', GalepPinName TEXT NOT NULL DEFAULT '',
  SupplyPin INTEGER NOT NULL DEFAULT 0, PinConInitStateCode INTEGER NOT NULL DEFAULT 255, PinConPowerOnPosition INTEGER NOT NULL DEFAULT 10,
  PullUpDown INTEGER NOT NULL DEFAULT 0, PinConTestMinValue INTEGER NOT NULL DEFAULT 14, SocketAmplifier INTEGER NOT NULL DEFAULT 1);
INSERT INTO PinMode (PinModeID, Name, Code, Color, GalepPinName, SupplyPin, PinConPowerOnPosition, PullUpDown, PinConTestMinValue) VALUES
  (1, 'VCC', 1, 'Red', 'VCC', 1, 0, 0, 0), (2, 'VPP', 2, 'Orange', 'VPP', 1, 5, 0, 0), (3, 'VHH', 3, 'Orange', 'VHH', 1, 5, 0, 0),
  (4, 'GND', 4, 'Blue', 'GND', 1, 0, 0, 0), (5, 'VCCIO', 5, 'Red', 'VCCIO', 1, 0, 0, 0), (6, 'NC', 127, 'Gray', 'NC', 0, 10, 112, 0),
  (10, 'CE#', 64, 'Green', 'CE', 0, 1, 0, 14), (11, 'OE#', 65, 'Green', 'OE', 0, 1, 0, 14), (12, 'WE#', 66, 'Green', 'WE', 0, 1, 0, 14),
  (13, 'SDA', 70, 'Green', 'SDA', 0, 1, 1, 14), (14, 'SCL', 71, 'Green', 'SCL', 0, 1, 0, 14), (15, 'WP', 72, 'Green', 'WP', 0, 1, 0, 14),
  (16, 'SR_Clock', 78, 'Green', '', 0, 1, 0, 0), (17, 'SR_Data', 79, 'Green', '', 0, 1, 0, 0);
INSERT INTO PinMode (PinModeID, Name, Code, GalepPinName) VALUES
  (20, 'A0', 16, 'A0'), (21, 'A1', 17, 'A1'), (22, 'A2', 18, 'A2'), (23, 'A3', 19, 'A3'), (24, 'A4', 20, 'A4'), (25, 'A5', 21, 'A5'),
  (26, 'A6', 22, 'A6'), (27, 'A7', 23, 'A7'), (28, 'A8', 24, 'A8'), (29, 'A9', 25, 'A9'), (30, 'A10', 26, 'A10'), (31, 'A11', 27, 'A11'),
  (32, 'A12', 28, 'A12'), (33, 'A13', 29, 'A13'), (34, 'A14', 30, 'A14'), (35, 'A15', 31, 'A15'), (36, 'A16', 32, 'A16'),
  (40, 'DQ0', 48, 'D0'), (41, 'DQ1', 49, 'D1'), (42, 'DQ2', 50, 'D2'), (43, 'DQ3', 51, 'D3'), (44, 'DQ4', 52, 'D4'),
  (45, 'DQ5', 53, 'D5'), (46, 'DQ6', 54, 'D6'), (47, 'DQ7', 55, 'D7');

CREATE TABLE PinConnection (PinConnectID INTEGER PRIMARY KEY, PinCount INTEGER NOT NULL, PositionPin1 INTEGER NOT NULL DEFAULT 1, AdapterAddressExtension INTEGER NOT NULL DEFAULT 0);
INSERT INTO PinConnection VALUES (1, 32, 1, 0), (2, 8, 1, 0);
CREATE TABLE PinConnect (PinConnectID INTEGER NOT NULL, PinNumber INTEGER NOT NULL, PinModeID INTEGER NOT NULL);
-- 29F010 / JEDEC 32 pin
INSERT INTO PinConnect VALUES
  (1, 1, 6), (1, 2, 36), (1, 3, 35), (1, 4, 32), (1, 5, 27), (1, 6, 26), (1, 7, 25), (1, 8, 24), (1, 9, 23), (1, 10, 22), (1, 11, 21),
  (1, 12, 20), (1, 13, 40), (1, 14, 41), (1, 15, 42), (1, 16, 4), (1, 17, 43), (1, 18, 44), (1, 19, 45), (1, 20, 46), (1, 21, 47),
  (1, 22, 10), (1, 23, 30), (1, 24, 11), (1, 25, 31), (1, 26, 29), (1, 27, 28), (1, 28, 33), (1, 29, 34), (1, 30, 6), (1, 31, 12), (1, 32, 1);
-- 24C16
INSERT INTO PinConnect VALUES (2, 1, 6), (2, 2, 6), (2, 3, 6), (2, 4, 4), (2, 5, 13), (2, 6, 14), (2, 7, 15), (2, 8, 1);

CREATE TABLE ChipVariant (ChipVariantID INTEGER PRIMARY KEY, ChipID INTEGER NOT NULL, Name TEXT NOT NULL DEFAULT '', PackageID INTEGER NOT NULL, PinConnectID INTEGER NOT NULL);
INSERT INTO ChipVariant VALUES (1, 1, '', 8, 1), (2, 2, '', 8, 1), (3, 3, '', 1, 2), (4, 2, '', 9, 1);
CREATE TABLE ChipVariantList (ChipVariantID INTEGER PRIMARY KEY, Name TEXT NOT NULL);
INSERT INTO ChipVariantList VALUES (1, ' DIP32'), (2, ' DIP32'), (3, ' DIP8'), (4, ' PLCC32');
CREATE TABLE ChipVariantNamePreToken (ChipVariantID INTEGER NOT NULL, ChipID INTEGER NOT NULL, Name TEXT NOT NULL);

CREATE TABLE Signature (ChipVariantID INTEGER NOT NULL, Address INTEGER NOT NULL, Data INTEGER NOT NULL, Mask TEXT NOT NULL DEFAULT '');
INSERT INTO Signature VALUES (1, 0, 255, ''), (1, 1, 255, ''), (2, 0, 1, ''), (2, 1, 32, ''), (4, 0, 1, ''), (4, 1, 32, '');

-- Every chip runs on every programmer and hardware version except the PLCC variant, which the
-- BX32, BX32P and BX40 do not support and the BX48 runs from firmware 03.00 on.
CREATE TABLE ProgSupport (ChipVariantID INTEGER NOT NULL, ProgrammerID INTEGER NOT NULL, HardwareVersion INTEGER NOT NULL, AdapterID INTEGER NOT NULL,
  SupportStateID INTEGER NOT NULL, MinFirmwareVersion INTEGER NOT NULL, CommentsUser TEXT NOT NULL DEFAULT '');
INSERT INTO ProgSupport (ChipVariantID, ProgrammerID, HardwareVersion, AdapterID, SupportStateID, MinFirmwareVersion)
  SELECT cv.ChipVariantID, p.ProgrammerID, hw.v, 1,
         CASE WHEN cv.ChipVariantID = 4 AND p.ProgrammerID < 4 THEN 3 ELSE 1 END,
         CASE WHEN cv.ChipVariantID = 4 THEN 196608 ELSE 65536 END
    FROM ChipVariant cv, Programmer p, (SELECT 65536 AS v UNION SELECT 131072 UNION SELECT 132608) hw;

CREATE TABLE DataAdjustment (DataAdjustmentID INTEGER PRIMARY KEY, Name TEXT NOT NULL, BitMask INTEGER NOT NULL DEFAULT 0, DataMaskAnd INTEGER NOT NULL DEFAULT 255);
INSERT INTO DataAdjustment VALUES (0, 'None', 0, 255);

CREATE TABLE ChipMemory (ChipMemoryID INTEGER PRIMARY KEY, ChipID INTEGER NOT NULL, Name TEXT NOT NULL, MemoryIsOTP INTEGER NOT NULL DEFAULT 0,
  ChipFirstAddress INTEGER NOT NULL, ChipLastAddress INTEGER NOT NULL, BitsPerAddress INTEGER NOT NULL, BufferWordOffset INTEGER NOT NULL DEFAULT 0,
  WordsPerPage INTEGER NOT NULL, SpareWordsPerPage INTEGER NOT NULL DEFAULT 0, PartialPagesPerPage INTEGER NOT NULL DEFAULT 0, WordsPerBlock INTEGER NOT NULL DEFAULT 0,
  MaximumInvalidBlocks INTEGER NOT NULL DEFAULT 0, BadBlockMarkupPosition INTEGER NOT NULL DEFAULT 0, DataMaskAnd INTEGER NOT NULL DEFAULT 255,
  ProgramAfterVerify INTEGER NOT NULL DEFAULT 0, ProgWith00BeforeErase INTEGER NOT NULL DEFAULT 0, CheckEmptyByReadChipMethod INTEGER NOT NULL DEFAULT 0,
  MemoryInChipOptionsVisible INTEGER NOT NULL DEFAULT 1, MemoryInChipOptionsEditable INTEGER NOT NULL DEFAULT 1,
  BufferInChipOptionsVisible INTEGER NOT NULL DEFAULT 1, BufferInChipOptionsEditable INTEGER NOT NULL DEFAULT 1, DataSourceAndTarget INTEGER NOT NULL DEFAULT 0,
  ReadChipID INTEGER NOT NULL DEFAULT 0, ReadChipOptionsID INTEGER NOT NULL DEFAULT 0, ProgramChipID INTEGER NOT NULL DEFAULT 0,
  EraseChipID INTEGER NOT NULL DEFAULT 0, ProtectChipID INTEGER NOT NULL DEFAULT 0, UnprotectChipID INTEGER NOT NULL DEFAULT 0,
  ReadChipCodeSnippetID INTEGER NOT NULL DEFAULT 0, ReadChipOptionsCodeSnippetID INTEGER NOT NULL DEFAULT 0, ProgramChipCodeSnippetID INTEGER NOT NULL DEFAULT 0,
  EraseChipCodeSnippetID INTEGER NOT NULL DEFAULT 0, ProtectChipCodeSnippetID INTEGER NOT NULL DEFAULT 0, UnprotectChipCodeSnippetID INTEGER NOT NULL DEFAULT 0,
  ReadChipSequenceID INTEGER NOT NULL DEFAULT 0, ReadChipOptionsSequenceID INTEGER NOT NULL DEFAULT 0, ProgramChipSequenceID INTEGER NOT NULL DEFAULT 0,
  EraseChipSequenceID INTEGER NOT NULL DEFAULT 0, ProtectChipSequenceID INTEGER NOT NULL DEFAULT 0, UnprotectChipSequenceID INTEGER NOT NULL DEFAULT 0,
  ReadSigSequenceID INTEGER NOT NULL DEFAULT 0,
  ReadChipLimitUSBTransfer INTEGER NOT NULL DEFAULT 0, ProgramChipLimitUSBTransfer INTEGER NOT NULL DEFAULT 0,
  DataAdjustmentID INTEGER NOT NULL DEFAULT 0, ChipBlockStructureID INTEGER NOT NULL DEFAULT 0);
INSERT INTO ChipMemory (ChipMemoryID, ChipID, Name, ChipFirstAddress, ChipLastAddress, BitsPerAddress, WordsPerPage, WordsPerBlock,
    ReadChipID, ReadChipOptionsID, ProgramChipID, EraseChipID, ProtectChipID, UnprotectChipID,
    ReadChipSequenceID, ProgramChipSequenceID, EraseChipSequenceID, ChipBlockStructureID) VALUES
  (1, 1, 'Flash', 0, 131071, 8, 1, 16384, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0),
  (2, 2, 'Flash', 0, 131071, 8, 1, 16384, 2, 10, 3, 4, 8, 9, 4, 2, 3, 1),
  (3, 3, 'EEPROM', 0, 2047, 8, 16, 0, 5, 0, 6, 7, 0, 0, 0, 0, 0, 0);
CREATE TABLE ChipMemorySpecials (ChipMemoryID INTEGER NOT NULL, FirstAddress INTEGER NOT NULL, LastAddress INTEGER NOT NULL, BitMask INTEGER NOT NULL DEFAULT 0,
  Restore INTEGER NOT NULL DEFAULT 0, SkipRead INTEGER NOT NULL DEFAULT 0, SkipEmptyCheck INTEGER NOT NULL DEFAULT 0, SkipProgram INTEGER NOT NULL DEFAULT 0, SkipVerify INTEGER NOT NULL DEFAULT 0);
CREATE TABLE ChipMemoryDataSource (ChipMemoryID INTEGER NOT NULL, SourceWordAddress INTEGER NOT NULL, ChipWordAddress INTEGER NOT NULL);

-- Derived tables, filled as DBAccess.RefreshAutoDetectionList and RefreshChipFullNameList fill them.
CREATE TABLE Autodetection (ProgrammerID INTEGER, HardwareVersion INTEGER, ChipVariantID INTEGER, Name TEXT, ChipID INTEGER, SocketPins INTEGER, MinFirmwareVersion INTEGER);
INSERT INTO Autodetection
  SELECT ps.ProgrammerID AS ProgrammerID, ps.HardwareVersion, cv.ChipVariantID, cn.Name, c.ChipID,
         CASE WHEN a.SocketPackageID = 0 THEN cp.PinCount ELSE asp.PinCount END, ps.MinFirmwareVersion
    FROM Chip c, ChipName cn, ChipVariant cv, Manufacturer m, Progsupport ps, SupportState ss, Adapter a, Package asp, Package cp
   WHERE c.ManufacturerID = m.ManufacturerID AND c.ChipID = cv.ChipID AND c.ChipID = cn.ChipID AND cn.Name LIKE '%Autodetect%'
     AND m.Name = 'Intern' AND cv.ChipVariantID = ps.ChipVariantID AND ps.SupportStateID = ss.SupportStateID AND ss.Usable = 1
     AND ps.AdapterID = a.AdapterID AND cv.PackageID = cp.PackageID
     AND (a.SocketPackageID = asp.PackageID OR (a.SocketPackageID = 0 AND asp.PackageID = 8))
   ORDER BY cn.Name;
CREATE TABLE ChipFullNameList (ChipVariantID INTEGER, ChipFullName TEXT, TechnologyID INTEGER, ManufacturerID INTEGER, ChipID INTEGER, ChipNameID INTEGER);
INSERT INTO ChipFullNameList
  SELECT DISTINCT v.ChipVariantID AS ChipVariantID, replace(replace(m.Name || coalesce(pnt.Name, '') || NamePreToken || cn.Name || vl.Name, '-', ''), '/', '') AS ChipFullName,
         c.TechnologyID, c.ManufacturerID, c.ChipID, cn.NameID
    FROM Manufacturer m, Chip c, ChipName cn, ChipVariant v, ChipVariantList vl LEFT OUTER JOIN ChipVariantNamePreToken pnt ON v.ChipVariantID = pnt.ChipVariantID
   WHERE c.ChipID = v.ChipID AND c.ChipID = cn.ChipID AND m.ManufacturerID = c.ManufacturerID AND v.ChipVariantID = vl.ChipVariantID
   ORDER BY ChipFullName;

COMMIT;
