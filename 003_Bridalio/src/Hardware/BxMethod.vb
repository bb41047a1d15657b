Imports Bridalio.Localizer
Imports Bridalio.Database
Imports Bridalio.Windows.Forms

Namespace Hardware
Public Class BxMethod
    Dim mDb As DBAccess

    Private mMethodId As Integer
    Public ReadOnly Property MethodId() As Integer
        Get
            Return mMethodId
        End Get
    End Property

    Friend MethodName As String 'Methodenname
    Friend MethodType As BxMethodType 'Datenherkunft
    Friend MethodSupported As Boolean 'True=Methode wird unterstützt
    Friend MethodByte As Byte   'Methodennummer im Ablaufsteuerungsbyte des Controllers (1=Read,2=ReadOptions,4=Verify, ... , X8 = ReadID, X9=CheckPadjust)
    Friend FitSequenceToA15A8 As Boolean 'Elec.Signaturesequence so aufteilen, dass IO5 bei A15,A13,A8 toggelt
    Friend BlockOptions As Integer  'bitweise; SectionOptions, DeviceOptions, DeviceOptions_MemoryBank, BlockHideOptions, BlockProtectOptions
    Friend WaitTimeBeforePowerUp As Integer  'Zeit zwischen Umschalten Pins und Einschalten Spannung  in us
    Friend WaitTimeAfterPowerUp As Integer   'Zeit zwischen Einschalten Spannung und Sequenzbeginn   in us
    Friend WaitTimeBeforePowerDown As Integer  'Zeit zwischen Sequenzende und Ausschalten Spannung in us
    Friend WaitTimeAfterPowerDown As Integer  'Zeit zwischen Ausschalten Spannung   und Sendung Statusbyte in us
    Friend SequenceSteps As Byte  'Anzahl Sequenzschritte
    Friend SequenceAddress() As Integer 'Adresskomponente des CAD-Pattern in Sequence
    Friend SequenceData() As Integer  'Sendedaten in Sequence
    Friend EstimatedMethodMaxTimeInNanoseconds As Long 'aktuell nicht genutzt, für Zukunftserweiterung

    Private mUserOptionMethodParameters As New ObjectModel.Collection(Of BxChipMethodParameterUserSpecific) 'alle Paramaeter, die für die UserOptions gebraucht werden

    Friend Sub SetMethodID(ByVal MethodId As Integer, ByVal ChipID As Integer, ByVal ChipMemoryID As Integer)
        Dim Table As New DataTable
        Dim Row As DataRow
        Dim i As Integer

        mMethodId = MethodId

        'Liste aller Adressen und Daten der Elec. Signature Command sequence aufbauen
        Table = mDb.GetDataTable("SELECT * FROM ChipMethod WHERE MethodID = " & mMethodId)
        ' When the method row is missing, only mMethodId changes. All other fields keep their
        ' earlier values.
        If Table.Rows.Count = 0 Then
            BxMsgBox.ShowDialog(Strings.Database.DatabaseErrorMissingMethodData & " " & mMethodId)
        Else
            Row = Table.Rows(0)
            MethodName = Row("Name").ToString

            MethodType = New BxMethodType(CType(Row("MethodType"), Integer))

            ' The upper-case comparison makes the check case-insensitive. The method counts as
            ' unsupported whenever its name contains "not supported" in any casing.
            MethodSupported = Not MethodName.ToUpper.Contains("NOT SUPPORTED")
            FitSequenceToA15A8 = CType(Row("FitSequenceToA15A8"), Boolean)
            BlockOptions = CType(Row("BlockOperation"), Integer)
            MethodByte = CType(Row("MethodByte"), Byte)

            WaitTimeBeforePowerUp = CType(Row("WaitTimeBeforePowerUp"), Integer)
            WaitTimeAfterPowerUp = CType(Row("WaitTimeAfterPowerUp"), Integer)
            WaitTimeBeforePowerDown = CType(Row("WaitTimeBeforePowerDown"), Integer)
            WaitTimeAfterPowerDown = CType(Row("WaitTimeAfterPowerDown"), Integer)

            ' Chip-type methods read the sequence ID column from Chip and ignore ChipMemoryID. All
            ' other types read it from the given ChipMemory row.
            If MethodType.Type = BxMethodTypeEnum.Chip Then
                Table = mDb.GetDataTable("  SELECT * FROM Chip as c, Sequence as s, SeqStep as ss " & _
                              "                              WHERE c." & MethodType.SequenceIdColumnName & " = s.SequenceID  " & _
                                "     AND s.SequenceID = ss.SequenceID  " & _
                                "   AND c.ChipID = " & ChipID)
            Else
                Table = mDb.GetDataTable("  SELECT * FROM ChipMemory as cmem, Sequence as s, SeqStep as ss " & _
                              "                              WHERE cmem." & MethodType.SequenceIdColumnName & " = s.SequenceID  " & _
                                "     AND s.SequenceID = ss.SequenceID  " & _
                                "   AND cmem.ChipID = " & ChipID & _
                                "    AND cmem.ChipMemoryID = " & ChipMemoryID)
            End If

            ' CType to Byte throws OverflowException when there are more than 255 rows.
            SequenceSteps = CType(Table.Rows.Count, Byte)

            If SequenceSteps > 0 Then
                'Sequenz: Aufzählung Kommandoadressen und Daten
                ReDim SequenceAddress(SequenceSteps)
                ReDim SequenceData(SequenceSteps)
                i = 0
                For Each Row In Table.Rows
                    SequenceAddress(i) = CType(Row("Address"), Integer)
                    SequenceData(i) = CType(Row("Data"), Integer)
                    i += 1
                Next
            End If

            'load user option method parameters
            Dim sql As String
            sql = "SELECT * FROM ChipMethodParameter cmp "
            'bring the Value to the table and use StandardValue if Value is empty
            sql &= " LEFT OUTER JOIN ChipParameterValue cpv " & _
            "   ON cpv.MethodID = cmp.MethodID " & _
            "  AND cpv.ChipID = " & ChipID & _
            "  AND cpv.ChipMemoryID = " & ChipMemoryID.ToString() & _
            "  AND cpv.ParameterNumber = cmp.ParameterNumber "
            sql &= "WHERE cmp.UserOption = 1" & _
            "  AND cmp.MethodID = " & MethodId.ToString()

            Table = mDb.GetDataTable(sql)

            ' Cleared first so that calling SetMethodID again replaces the parameters instead of
            ' adding to them.
            mUserOptionMethodParameters.Clear()

            Dim method As BxChipMethodParameterUserSpecific = Nothing
            For Each Row In Table.Rows
                Dim value As Integer

                'do not take '-' and nothing entries
                If Not (Row("StandardValue").ToString = "-" And IsDBNull(Row("Value"))) Then
                    'use value if not nothing or '-'
                    If Not (Row("Value").ToString = "") Then
                        If (Row("Value").ToString <> "-") Then
                            value = [Shared].Number.ConvertToNumberFromHexOrDec(Row("Value").ToString)
                        Else
                            ' A chip-specific "-" gives 0 instead of falling back to the standard
                            ' value.
                            value = 0
                        End If
                    Else
                        'use standard value if value is nothing
                        If Not (Row("StandardValue").ToString = "-") Then
                            value = [Shared].Number.ConvertToNumberFromHexOrDec(Row("StandardValue").ToString)
                        End If
                    End If

                    Dim desc As String
                    ' Description1 wins whenever it is not empty.
                    If Not (Row("Description1").ToString = "") Then
                        desc = Row("Description1").ToString
                    Else
                        desc = Row("Description").ToString
                    End If

                    method = New BxChipMethodParameterUserSpecific(CType(Row("ParameterNumber"), Integer), Row("Name").ToString, desc, 0, value)
                    method.UserValue = method.DefaultValue
                    mUserOptionMethodParameters.Add(method)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Only the public constructor sets mDb, which SetMethodID needs.
    ''' </summary>
    Private Sub New()

    End Sub


    Public Sub New(ByVal MethodID As Integer, ByVal ChipID As Integer, ByVal ChipMemoryID As Integer)
        mDb = DBAccess.GetInstance(DataBaseEnum.ChipDb)

        SetMethodID(MethodID, ChipID, ChipMemoryID)
    End Sub


    'alle Paramaeter, die für die UserOptions gebraucht werden
    Public ReadOnly Property UserOptionMethodParameters() As ObjectModel.Collection(Of BxChipMethodParameterUserSpecific)
        Get
            Return mUserOptionMethodParameters
        End Get
    End Property

    ''' <summary>
    ''' The target's list is replaced, not merged. Each entry goes through Clone instead of sharing
    ''' the reference.
    ''' </summary>
    Public Sub CopyUserOptionMethodParameters(ByVal targetMethod As Bridalio.Hardware.BxMethod)
        targetMethod.UserOptionMethodParameters.Clear()

        For ix As Integer = 0 To UserOptionMethodParameters.Count - 1
            targetMethod.UserOptionMethodParameters.Add(UserOptionMethodParameters(ix).Clone)
        Next
    End Sub
End Class
End Namespace
