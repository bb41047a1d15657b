' Singleton front for the connected programmers. UpdateProgrammerCollection asks BxLibUsb for
' device profiles, wraps each unknown profile in a BxProgrammerBX3248 over a BxNixUsbConnection,
' and adds it in sorted order. It then drops programmers whose device is no longer valid,
' refreshes the production display, notifies observers, and rebuilds the programmer text held by
' BxReport and BxHardwareInfo. Rescans can be held back with BlockUpdateProgrammerCollection and
' replayed once when unblocked. Production-mode settings, pass counters and lock states are pushed
' into every BxProductionControl of BxProductionControlList.Singleton. Lookup, readiness checks, a
' device info file and a firmware check all read the shared BXProgrammerCollection.
Imports System.ComponentModel
Imports System.Collections.ObjectModel

Namespace Hardware
Public Class BxUsbDeviceManager

    ''' <summary>
    ''' Created on first read of Singleton and reused afterwards.
    ''' </summary>
    Private Shared mSingleton As BxUsbDeviceManager
    
    ''' <summary>
    ''' Only used as a switch: methods that check it exit while it was never set, but their work
    ''' goes to BxProductionControlList.Singleton rather than to this reference.
    ''' </summary>
    Private mProductionControlList As BxProductionControlList

    ''' <summary>
    ''' Each registered observer is told after a rescan completes, with this manager as sender.
    ''' </summary>
    Private mObservers As New Collection(Of Bridalio.Shared.iObserver)

    Private ShowDeviceInfo As Boolean

#Region "API Constanten"
    Private Const GENERIC_READ As Integer = &H80000000
    Private Const GENERIC_WRITE As Integer = &H40000000
    Private Const FILE_SHARE_WRITE As Integer = &H2
    Private Const FILE_SHARE_READ As Integer = &H1
    Private Const OPEN_EXISTING As Integer = 3
    Private Const INVALID_HANDLE_VALUE As Integer = &HFFFFFFFF
#End Region

    Public Shared ReadOnly Property Singleton() As BxUsbDeviceManager
        Get
            If mSingleton Is Nothing Then
                mSingleton = New BxUsbDeviceManager
            End If
            Return mSingleton
        End Get
    End Property

    Private Sub New()
        ' Everything with the singleton design pattern starts with a private constructor.
        BXProgrammerCollection.Singleton()
    End Sub

    <System.ComponentModel.DefaultValue(False)> Public Property DisableScanForBx48() As Boolean = False

    Private myBXT1 As BXT1

    Public ReadOnly Property BXT1() As BXT1
        Get
            Return myBXT1
        End Get
    End Property

    Private myBXT48 As BXT48

    Public ReadOnly Property BXT48() As BXT48
        Get
            Return myBXT48
        End Get
    End Property

    Private mBlockUpdateProgrammerCollection As Boolean = False
    ''' <summary>
    ''' Records that a rescan was asked for while updates were blocked, so it can be replayed on
    ''' unblock.
    ''' </summary>
    Private mBlockedUpdateProgrammerCollectionEvent As Boolean = False

    Public Property BlockUpdateProgrammerCollection() As Boolean
        Get
            Return mBlockUpdateProgrammerCollection
        End Get

        Set(ByVal Value As Boolean)
            ' Assigning the current value does nothing, so a pending rescan is not replayed twice.
            If mBlockUpdateProgrammerCollection = Value Then Exit Property

            mBlockUpdateProgrammerCollection = Value

            ' Wenn nicht mehr gesperrt werden soll und es wärend der 
            ' sperre zu einem Update kam dann ausführen
            If Not mBlockUpdateProgrammerCollection AndAlso mBlockedUpdateProgrammerCollectionEvent Then
                ' The block is already lifted here, so this call performs a full rescan. The
                ' pending flag is then cleared so only one replay happens.
                UpdateProgrammerCollection()
                mBlockedUpdateProgrammerCollectionEvent = False
            End If
        End Set
    End Property


    Public ReadOnly Property Count() As Integer
        Get
            Return BXProgrammerCollection.Singleton().Count
        End Get
    End Property

    Public WriteOnly Property ProductionControlList() As BxProductionControlList
        Set(ByVal Value As BxProductionControlList)
            mProductionControlList = Value
        End Set
    End Property

    Public Function GetProgrammerFromCollection(ByVal index As Integer) As BXProgrammer
        ' Only indexes past the end return Nothing. Example: with Count 2, index 2 gives Nothing
        ' and index 1 gives the second programmer.
        If index > Count - 1 Then Return Nothing
        Return BXProgrammerCollection.Singleton()(Index)
    End Function

    ''' <summary>
    ''' Returns the first programmer whose serial number matches exactly, or Nothing if none does.
    ''' </summary>
    Public Function GetProgrammerFromCollection(ByVal SerialNumer As String) As BXProgrammer
        For Each Programmer As BXProgrammer In BXProgrammerCollection.Singleton()
            If Programmer.SerialNumber = SerialNumer Then
                Return Programmer
            End If
        Next
        Return Nothing
    End Function

    Friend Sub AddProgrammerToCollection(ByVal Programmer As BXProgrammer)
        ' Keeps the list ordered by device name plus serial number, compared with the string <
        ' operator. Example: with keys "BX32A" and "BX48B" present, "BX32C" is inserted at index
        ' 1.
        Dim NewSortKey As String = Programmer.DeviceName & Programmer.SerialNumber
        Dim Coll As BXProgrammerCollection = BXProgrammerCollection.Singleton
        For i As Integer = 0 To Coll.Count - 1
            Dim p As BxProgrammer = Coll.Item(i)
            Dim ItemSortKey As String = p.DeviceName & p.SerialNumber
            If NewSortKey < ItemSortKey Then
                Coll.Insert(i, Programmer)
                Exit Sub
            End If
        Next

        ' Reached when no key is larger or the list is empty. An equal key also lands here or
        ' after its twin, because the test is strictly less.
        Coll.Add(Programmer)
    End Sub

    Friend Sub RemoveProgrammerFromCollection(ByVal BXProgrammer As BXProgrammer)
        BXProgrammerCollection.Singleton().Remove(BXProgrammer)
    End Sub

    Friend Function ContainsProgrammer(ByVal BxProgrammer As BxProgrammer) As Boolean
        Return BXProgrammerCollection.Singleton().Contains(BxProgrammer)
    End Function

    ''' <summary>
    ''' Checks run in order: no selection, not in the shared list, then job state. Only a programmer
    ''' with job None counts as ready.
    ''' </summary>
    Public Function CheckIfProgrammerIsReady(ByVal BxProgrammer As BxProgrammer, ByVal ShowMessage As Boolean) As Boolean
        If BxProgrammer Is Nothing Then
            If ShowMessage Then
                Bridalio.Windows.Forms.BxMsgBox.ShowDialog(Bridalio.Localizer.StringProvider.Strings.Programmer.PleaseChooseAConnectedProgrammer)
            End If
            Return False
        ElseIf Not BXProgrammerCollection.Singleton().Contains(BxProgrammer) Then
            If ShowMessage Then
                Bridalio.Windows.Forms.BxMsgBox.ShowDialog(Bridalio.Localizer.StringProvider.Strings.Programmer.PleaseChooseAConnectedProgrammer)
            End If
            Return False
        Else
            Select Case BxProgrammer.CurrentProgrammerJob
                Case BxProgrammerJob.None
                    Return True
                Case BxProgrammerJob.WaitingForReconnect
                    If ShowMessage Then
                        Bridalio.Windows.Forms.BxMsgBox.ShowDialog(Bridalio.Localizer.StringProvider.Strings.Programmer.ProgrammerReplug)
                    End If
                    Return False
                Case Else
                    If ShowMessage Then
                        Bridalio.Windows.Forms.BxMsgBox.ShowDialog(Bridalio.Localizer.StringProvider.Strings.Programmer.ProgrammerIsBusy)
                    End If
                    Return False
            End Select
        End If
    End Function

    Public ReadOnly Property Observers() As Collection(Of Bridalio.Shared.iObserver)
        Get
            Return mObservers
        End Get
    End Property

    ''' <summary>
    ''' Informiert alle Beobachter einen update der Liste durchgeführt zu haben
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InformObserver(ByVal sender As Object)
        If mObservers IsNot Nothing Then
            ' Observers are called one after another in registration order, on the calling thread.
            For Each obs As Bridalio.Shared.iObserver In mObservers
                obs.Notify(sender)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The result is always 0. The real effect is the rebuilt shared collection and the report
    ''' texts derived from it.
    ''' </summary>
    Public Function UpdateProgrammerCollection() As Integer
        UpdateProgrammerCollection = 0
        ' The wait cursor is set before the block check. The normal path resets it to Default at
        ' the end.
        Cursor.Current = Cursors.WaitCursor
        Dim BxPColl As BXProgrammerCollection = BXProgrammerCollection.Singleton()

        ' While blocked, only the pending flag is set. The BlockUpdateProgrammerCollection setter
        ' performs the deferred rescan.
        If BlockUpdateProgrammerCollection Then
            mBlockedUpdateProgrammerCollectionEvent = True
            Exit Function
        End If

        Dim bxList As BxLibUsbDeviceList = BxLibUsb.GetInstance().FindBridalioDevices()

        For Each bxd As MonoLibUsb.Profile.MonoUsbProfile In bxList
            ' Profiles already owned by a programmer are skipped, so existing programmer objects
            ' and their state survive the rescan.
            If Not BxPColl.ContainsUsbProfile(bxd) Then
                ' A failed construction leaves the profile unowned, so the same device is tried
                ' again on the next rescan.
                Try
                    AddProgrammerToCollection(New BxProgrammerBX3248(New Hardware.Nix.BxNixUsbConnection(bxd)))
                Catch exc As Exception
                    'Die Fehler der PInformation die wärend der Init auftreten unterdrücken
                End Try
            End If
        Next

        ' Für die Programmer die nicht mehr gefunden werden können
        ' verbindungshandles zu löschen
        For i As Integer = BxPColl.Count - 1 To 0 Step -1
            ' Walks from the last index down, so removing an item never shifts an index that has
            ' not been visited yet.
            Dim bxp As BxProgrammer = BxPColl.Item(i)

            If Not bxp.TestIfDeviceIsStillValid() Then
                RemoveProgrammerFromCollection(bxp)
            End If
        Next

        ' Gelöschte programmer anzeigeverbindung löschen wenn der Programmerpicker aktiv ist
        UpdateProductionControlDisplay()
        InformObserver(Me) ' Informiert die angemeldeten Beobachter
        ' The report list is cleared and refilled so it holds only the programmers present after
        ' this scan.
        Bridalio.Shared.Web.BxReport.ProgrammerList.Clear()

        Dim ProgrammerListText As String = ""
        ' die Programmeliste für die Bug-Datei erstellen
        For Each bxp As BXProgrammer In BXProgrammerCollection.Singleton()
            ' Each programmer adds one full-detail line ending in CRLF. An empty collection leaves
            ' the text empty.
            ProgrammerListText &= bxp.ToString(Bridalio.Shared.BxLevelOfDetail.Full) & vbCrLf

            Bridalio.Shared.Web.BxReport.ProgrammerList.Add(bxp.DeviceName, bxp.FirmwareVersion, bxp.SerialNumber)
        Next

        Bridalio.Shared.BxHardwareInfo.ConnectedProgrammerList = ProgrammerListText

        Cursor.Current = Cursors.Default
    End Function

    Private Function ScanUsbChipProgrammerUsbChannels() As Integer

    End Function

    Private Sub UpdateProductionControlDisplay()
        ' Does nothing until a production control list has been assigned through
        ' ProductionControlList.
        If mProductionControlList Is Nothing Then Exit Sub

        BxProductionControlList.Singleton.UpdateProductionControlDisplay()
    End Sub

    ''' <summary>
    ''' Array position i is applied to the programmer at collection index i. Positions at or beyond
    ''' Count are ignored. A Nothing entry, an empty chip name or file name, or Nothing chip options
    ''' leave that part of the control unchanged.
    ''' </summary>
    Public Sub SetProgrammerSpecificSettings(ByVal ProgrammerSpecificModeSettings() As ProcessControl.ProcessControlSettings)
        For i As Integer = 0 To ProgrammerSpecificModeSettings.GetUpperBound(0)
            If i > Count - 1 Then Continue For
            Dim ActProdControl As BxProductionControl = GetProgrammerFromCollection(i).ProdControl
            If ActProdControl Is Nothing Then Continue For
            If ProgrammerSpecificModeSettings(i) IsNot Nothing AndAlso ProgrammerSpecificModeSettings(i).DestinationChipName <> String.Empty Then
                ActProdControl.SetChipVariant(ProgrammerSpecificModeSettings(i).DestinationChipVariantID, _
                                              ProgrammerSpecificModeSettings(i).DestinationChipName)
            End If
            If ProgrammerSpecificModeSettings(i) IsNot Nothing AndAlso ProgrammerSpecificModeSettings(i).FileName <> String.Empty Then
                ActProdControl.ProgrammerSpecificFileName = ProgrammerSpecificModeSettings(i).FileName
            End If
            If ProgrammerSpecificModeSettings(i) IsNot Nothing AndAlso ProgrammerSpecificModeSettings(i).ChipOptionSettings IsNot Nothing Then
                ActProdControl.ProgrammerSpecificChipOptions = ProgrammerSpecificModeSettings(i).ChipOptionSettings
            End If
        Next
    End Sub


    Public Property ProductionControlSpecifyFileEnabled() As Boolean
        Get
            Return mProductionControlSpecifyFileEnabled
        End Get
        Set(ByVal Value As Boolean)
            ' The new value is stored and then copied into every production control so they all
            ' match.
            mProductionControlSpecifyFileEnabled = Value
            For Each ProdControl As BxProductionControl In BxProductionControlList.Singleton.ProductionControlList
                ProdControl.ProgrammerSpecificFileEnabled = mProductionControlSpecifyFileEnabled
            Next
        End Set
    End Property

    Private mProductionControlSpecifyFileEnabled As Boolean = False

    Public Property ProductionControlSpecifyChipEnabled() As Boolean
        Get
            Return mProductionControlSpecifyChipEnabled
        End Get
        Set(ByVal Value As Boolean)
            mProductionControlSpecifyChipEnabled = Value
            For Each ProdControl As BxProductionControl In BxProductionControlList.Singleton.ProductionControlList
                ProdControl.ProgrammerSpecificChipEnabled = mProductionControlSpecifyChipEnabled
            Next
        End Set
    End Property

    Private mProductionControlSpecifyChipEnabled As Boolean = False

    Public Property ProductionControlSpecifyOptionsEnabled() As Boolean
        Get
            Return mProductionControlSpecifyOptionsEnabled
        End Get
        Set(ByVal Value As Boolean)
            mProductionControlSpecifyOptionsEnabled = Value
            For Each ProdControl As BxProductionControl In BxProductionControlList.Singleton.ProductionControlList
                ProdControl.ProgrammerSpecificChipOptionsEnabled = mProductionControlSpecifyOptionsEnabled
            Next
        End Set
    End Property

    Private mProductionControlSpecifyOptionsEnabled As Boolean = False

    Public Sub ResetPassCounter()
        ' Sets every control's pass count back to 0, but only after a production control list has
        ' been assigned.
        If mProductionControlList Is Nothing Then Exit Sub
        For Each PdC As BxProductionControl In BxProductionControlList.Singleton.ProductionControlList
            PdC.Pass = 0
        Next
    End Sub

    ''' <summary>
    ''' Only controls marked as used in production count. Example: Copies 5 with Pass 3 returns
    ''' False. An empty list returns True.
    ''' </summary>
    Public Function GetAllCopiesDone() As Boolean
        For Each PdC As BxProductionControl In BxProductionControlList.Singleton.ProductionControlList
            If PdC.UsedInProduction AndAlso PdC.Pass < PdC.Copies Then
                Return False
            End If
        Next
        Return True
    End Function

    Public Sub SetNotSpecificChipVariantIDForProductionMode(ByVal ChipVariantID As Integer)
        If mProductionControlList Is Nothing Then Exit Sub
        For Each PdC As BxProductionControl In BxProductionControlList.Singleton.ProductionControlList
            PdC.SetNotSpecificChipVariantID = ChipVariantID
        Next
    End Sub

    Public Sub SetNotSpecificFileNameForProductionMode(ByVal FileName As String)
        If mProductionControlList Is Nothing Then Exit Sub
        For Each PdC As BxProductionControl In BxProductionControlList.Singleton.ProductionControlList
            PdC.SetNotSpecificFileName = FileName
        Next
    End Sub

    ''' <summary>
    ''' True when any of the three programmer-specific options is on.
    ''' </summary>
    Public Function CheckIfAnyProgrammerSpezificActiv() As Boolean
        Return (mProductionControlSpecifyFileEnabled Or mProductionControlSpecifyChipEnabled Or mProductionControlSpecifyOptionsEnabled)
    End Function

    ''' <summary>
    ''' Overwrites the file. The collection is rescanned first so the file lists the devices present
    ''' right now. Sections are numbered from 0, for example "[BxDevice 0]", "[BxDevice 1]".
    ''' </summary>
    Public Sub SaveDeviceInfoFile(ByVal Filename As String)
        Using sw As New System.IO.StreamWriter(Filename)
        Dim Coll As BXProgrammerCollection = BXProgrammerCollection.Singleton()
        UpdateProgrammerCollection()
        sw.WriteLine("[BxDevices]")
        ' Count is written after the rescan, so it equals the number of device sections that
        ' follow.
        sw.WriteLine("Count=" & Coll.Count)
        sw.WriteLine()
        Dim DeviceNumber As Integer
        For Each bxp As BXProgrammer In Coll
            sw.WriteLine(String.Format("[BxDevice {0}]", DeviceNumber))
            sw.WriteLine("Name=" & bxp.DeviceName)
            sw.WriteLine("Serial number=" & bxp.SerialNumber)
            sw.WriteLine("Firmware version=" & bxp.FirmwareVersion)
            ' The job is written as a fixed name from GetProgrammerJobDeviceInfoName rather than
            ' the enum's own text.
            sw.WriteLine("Current job=" & GetProgrammerJobDeviceInfoName(bxp.CurrentProgrammerJob))
            sw.WriteLine("Percentage=" & bxp.ProgressPercentage.ToString)
            sw.WriteLine("Device series=" & bxp.DeviceSeries.ToString)
            sw.WriteLine("Device modell=" & bxp.DeviceModel.ToString)
            sw.WriteLine("Device ID=" & bxp.ProgrammerID)
            sw.WriteLine("Device USB channel=" & bxp.UsbChannelNumber)
            sw.WriteLine()
            DeviceNumber += 1
        Next
        sw.Close()
        End Using
    End Sub

    Public Function IsProgrammerFirmwareUpToDate() As Boolean
        UpdateProgrammerCollection()
        Dim Coll As BXProgrammerCollection = BXProgrammerCollection.Singleton()
        For Each bxp As BXProgrammer In Coll
            ' Any difference from the latest version, not only an older one, counts as out of
            ' date. An empty collection returns True.
            If bxp.FirmwareVersion <> BxUsbDeviceUtilities.GetLatestFirmwareVersion(bxp.ProgrammerID) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Job None maps to "Idle". Any job not listed maps to "NotSpecified".
    ''' </summary>
    Private Function GetProgrammerJobDeviceInfoName(ByVal Job As BxProgrammerJob) As String
        Select Case Job
            Case BxProgrammerJob.None : Return "Idle"
            Case BxProgrammerJob.ReadSignatur : Return "ReadSignatur"
            Case BxProgrammerJob.CheckChipIsEmpty : Return "CheckChipIsEmpty"
            Case BxProgrammerJob.CheckChipIsInserted : Return "CheckChipIsInserted"
            Case BxProgrammerJob.ReadChip : Return "ReadChip"
            Case BxProgrammerJob.ReadChipOptions : Return "ReadChipOptions"
            Case BxProgrammerJob.VerifyChip : Return "VerifyChip"
            Case BxProgrammerJob.ProgramChip : Return "ProgramChip"
            Case BxProgrammerJob.ProgramAfterVerify : Return "ProgramAfterVerify"
            Case BxProgrammerJob.EraseChip : Return "EraseChip"
            Case BxProgrammerJob.ProtectChip : Return "ProtectChip"
            Case BxProgrammerJob.UnprotectChip : Return "UnprotectChip"
            Case BxProgrammerJob.GetChipWorkDataByAutoDetect : Return "GetChipWorkDataByAutoDetect"
            Case BxProgrammerJob.WaitForProductionControlStartButton : Return "WaitForProductionControlStartButton"
            Case BxProgrammerJob.WaitForChipInserted : Return "WaitForChipInserted"
            Case BxProgrammerJob.WaitForChipRemoved : Return "WaitForChipRemoved"
            Case BxProgrammerJob.PinConnectionTest : Return "PinConnectionTest"
            Case BxProgrammerJob.IspSupplyVoltageTest : Return "IspSupplyVoltageTest"
            Case BxProgrammerJob.VerifyChipOptions : Return "VerifyChipOptions"
            Case Else : Return "NotSpecified"
        End Select

    End Function

    Public Sub CloseAndDispose()
        ' Each programmer is closed first. Clear then runs ClearItems, which unhooks their events
        ' before emptying the list.
        For Each bxp As BXProgrammer In BXProgrammerCollection.Singleton
            bxp.Close()
        Next
        BXProgrammerCollection.Singleton.Clear()
    End Sub

    Private mOperatorLock As Boolean = False
    ''' <summary>
    ''' Two independent locks are kept. Both are re-sent to every production control whenever either
    ''' one changes.
    ''' </summary>
    Private mInUseLock As Boolean = False

    ' zwie Sperren in der DLL, die eine durch die Operator Lock vom menüpunkt und die andere durch den 
    ' Sperrpunkt in der Produktion
    ' die operator sperre wird über das Menü eingestellt die sperre in Produktion muss an den einzelnen Produktionsprogrammerklassen
    ' eingestellt werden.
    ' das entsperren des programmer muß über UI gemeldet werden
    Public Sub OperatorLock(ByVal Lock As Boolean)
        ' Storing the value and calling LockRefresh pushes both locks, not just this one, to all
        ' controls.
        mOperatorLock = Lock
        LockRefresh()
    End Sub

    Public Sub InUseLock(ByVal Lock As Boolean)
        mInUseLock = Lock
        LockRefresh()
    End Sub

    Private Sub LockRefresh()
        ' Nothing entries in the control list are skipped. Each remaining control receives the
        ' operator lock first and then the in-use lock.
        For Each bxpc As BXProductionControl In BxProductionControlList.Singleton.ProductionControlList
            If bxpc Is Nothing Then Continue For

            bxpc.OperatorLock(mOperatorLock)
            bxpc.InUseLock(mInUseLock)
        Next

    End Sub
End Class
End Namespace
