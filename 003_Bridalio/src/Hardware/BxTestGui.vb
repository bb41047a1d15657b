' Runs repeated voltage readings of all 48 channels of a BXT48 found on USB and shows them in a
' test window, while BXT48 turns a channel list into bulk USB requests and scales the replies to
' volts. The start/stop button flips mMeasuring and enables the timer together. Each tick builds
' the channel list 0 to 47 and calls MeasureValue with the speed code taken from the combo box. It
' then writes one line per channel into the label. InitializeComboBox must run before the first
' tick, because reading the speed throws when nothing is selected.
Imports Bridalio.Shared
Imports Bridalio.Windows.Forms
Imports Bridalio.Hardware.Nix

Namespace Hardware

  ''' <summary>
  ''' BxTestGui
  ''' </summary>
  Public Class BxTestGui

    ''' <summary>
    ''' True while periodic measurement runs; the tick handler reads it at its end to decide whether
    ''' to re-arm the timer.
    ''' </summary>
    Private mMeasuring As Boolean

    Public Sub New()

      InitializeComponent()

      InitializeComboBox()

    End Sub


    Private Sub btnSendTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendTest.Click
      If Not mMeasuring Then
        ' The device is looked up only when starting; stopping just clears the flag and disables
        ' the timer.
        If (BxUsbDeviceManager.Singleton.BXT48 Is Nothing) Then
          BxMsgBox.ShowDialog("Es konnte kein BXT48 am USB Port gefunden werden!")
          Exit Sub
        End If
        btnSendTest.Text = "Stoppe Messungen"
      Else
        btnSendTest.Text = "Starte Messungen"
      End If
      mMeasuring = Not mMeasuring
      MeasurementTimer.Enabled = mMeasuring
    End Sub


    Private Sub MeasurementTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeasurementTimer.Tick

      Dim channelcount As Integer = 48

      Dim channelArray(channelcount - 1) As Byte
      Dim resultArray(channelcount - 1) As Double

      Dim ausgabestring As String = String.Empty

      ' The timer is stopped for the whole USB exchange so a slow reading cannot overlap the next
      ' tick; the last line re-arms it only if measuring was not stopped meanwhile, including by a
      ' click processed during DoEvents.
      MeasurementTimer.Enabled = False

      For i = 0 To channelcount - 1
        channelArray(i) = CByte(i)
      Next

      resultArray = BxUsbDeviceManager.Singleton.BXT48.MeasureValue(channelArray, GetSelectedMeasurementSpeed)

      For i = 0 To channelcount - 1
        ' Each value gets at least one integer digit and exactly three decimals in the current
        ' culture's number format, so 2.048 on channel 5 becomes "Kanal 5: 2.048V".
        ausgabestring += "Kanal " & i & ": " & Format(resultArray(i), "#0.000") & "V" & Environment.NewLine

      Next

      lblResult.Text = ausgabestring
      Application.DoEvents()
      MeasurementTimer.Enabled = mMeasuring
    End Sub

    Private Function GetSelectedMeasurementSpeed() As Byte
      If cboMeasurementSpeed.SelectedItem Is Nothing Then
        Throw New Exception("Please select a measurement speed first!")
      End If
      ' The device receives the item's ID (1 to 6), not its text.
      Return CType(DirectCast(cboMeasurementSpeed.SelectedItem, BxIdObject).ID, Byte)
    End Function


    Private Sub InitializeComboBox()

      cboMeasurementSpeed.Items.Add(New BxIdObject("125000 (3000 KHz)", 1))
      cboMeasurementSpeed.Items.Add(New BxIdObject("62500 (1500 KHz)", 2))
      cboMeasurementSpeed.Items.Add(New BxIdObject("31250 (750 KHz)", 3))
      cboMeasurementSpeed.Items.Add(New BxIdObject("15625 (375 MHz)", 4))
      cboMeasurementSpeed.Items.Add(New BxIdObject("7812.5 (187.5 KHz)", 5))
      cboMeasurementSpeed.Items.Add(New BxIdObject("3906.25 (93.75 KHz)", 6))

      ' Index 4 preselects the fifth entry, so a fresh window measures with speed code 5.
      cboMeasurementSpeed.SelectedIndex = 4

    End Sub


  End Class


  Public Class BXT48
    Inherits BxUsbDevice

    'Messgeschwindigkeiten:
    'Auswahl1 = 01 ' resultiert in 125000 SPS + 3000 KHz SPI Clock = 24 µS
    'Auswahl2 = 02 '62500 SPS + 1500 KHz SPI Clock = 48 µS
    'Auswahl3 = 03 '31250 SPS + 750 KHz SPI Clock = 96 µS
    'Auswahl4 = 04 '15625 SPS + 375 MHz SPI Clock = 192 µs
    'Auswahl5 = 05 '7812.5 SPS + 187.5 KHz SPI Clock = 384 μs
    'Auswahl6 = 06 '3906.25 SPS + 93.75 KHz SPI Clock = 768 μs

    Friend Function MeasureValue(ByVal Channel As Byte, ByVal Speed As Byte) As Double
      'Erwartet 2 byte Argument +Kanal & Speed
      Dim channels(0) As Byte
      Dim result(0) As Double
      channels(0) = Channel
      Return MeasureValue(channels, Speed)(0)
    End Function

    ''' <summary>
    ''' Liest alle Kanäle aus
    ''' </summary>
    Friend Function MeasureValue(ByVal Channels() As Byte, ByVal Speed As Byte) As Double()
      Dim ActualChannelCount As Integer = Channels.GetLength(0)
      'Erwartet 2 byte Argument +Kanal & Speed
      Dim inputbuffer(0) As Byte
      Dim result(ActualChannelCount - 1) As Double
      Dim channelOffset As Integer = 0

      Do
        ' A request carries at most 24 channels, so 48 channels take two rounds of 24, and 30
        ' would take 24 then 6.
        Dim lSingleMessageChannels As Integer = Math.Min(ActualChannelCount - channelOffset, 24)
        ' The message is three bytes longer than its channel list (command, speed, trailing byte),
        ' so 24 channels make a 27-byte message.
        Dim outputbuffer(2 + lSingleMessageChannels) As Byte

        outputbuffer(0) = &H20 ' CommandBytes.MeasureVoltageDispatch
        outputbuffer(1) = Speed  'Meas Speed

        For i = 0 To lSingleMessageChannels - 1
          outputbuffer(2 + i) = Channels(channelOffset + i)
        Next

        outputbuffer(2 + lSingleMessageChannels) = &HAA

        UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, outputbuffer, outputbuffer.Length)
        UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, inputbuffer, 128)

        ' A first reply byte other than &H5A aborts the whole call with an exception, and values
        ' from earlier rounds are discarded.
        If inputbuffer(0) <> &H5A Then
          Throw New Exception("Unexpected answer from BXT48 at value measurements!")
        End If

        For i = 0 To lSingleMessageChannels - 1
          ' After the leading reply byte, each channel takes two bytes, high byte first. The raw
          ' value is scaled by 4.096*8/4096, which is 0.008 V per step, so bytes 01 00 give 256
          ' and 2.048 V.
          result(channelOffset + i) = (CInt(inputbuffer((i * 2) + 1)) * 256 + CInt(inputbuffer((i * 2) + 2))) / 4096 * 4.096 * 8
        Next

        ' Results are written at the running offset, so the second round of 48 channels fills
        ' result(24) to result(47).
        channelOffset += lSingleMessageChannels
      Loop While channelOffset < ActualChannelCount

      Return result
    End Function


    Public Sub New(ByVal aUsbConnection As BxNixUsbConnection)
      MyBase.New(aUsbConnection)

    End Sub

  End Class
End Namespace
