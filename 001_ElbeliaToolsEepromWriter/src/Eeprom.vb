Imports Elbelia.Tools.SerialWrapper
Imports System.Windows.Forms

''' <summary>
''' The device type and service mode are read from the BID once, in the constructor. The port stays
''' owned by the caller and is not closed by Dispose.
''' </summary>
Public Class Eeprom
  Implements IDisposable

#Region "Variables"
  ''' <summary>
  ''' instance of SerialPort Class
  ''' </summary>
  Private port As Elbelia.Tools.SerialWrapper.SerialWrapper

  ''' <summary>
  ''' instance of  the corresponding device typ for writing method. Default is Unkown
  ''' </summary>
  Private typ As TDeviceTyp = TDeviceTyp.Typ_Unkown

  ''' <summary>
  ''' true if service mode is active
  ''' </summary>
  Private isServiceMode As Boolean = False

  ''' <summary>
  ''' constant value for eeprom size in bytes
  ''' </summary>
  Private Const EEPROM_SIZE As Integer = 1024
#End Region

#Region "Events"
  Public Event UpdateProgressBar(ByVal data As UpdateEventStructure)

  Public Event UpdateInfoText(ByVal text As String)
#End Region

#Region "Public Methods"

  ''' <summary>
  ''' returns the service mode as boolean
  ''' </summary>
  Public ReadOnly Property isServiceModeActive() As Boolean
    Get
      Return isServiceMode
    End Get
  End Property

  ''' <summary>
  ''' Initializes the Software and send the given updateeventhandler as events
  ''' </summary>
  ''' <param name="serialport">reference to serial port</param>
  Public Sub New(ByRef serialport As Elbelia.Tools.SerialWrapper.SerialWrapper)
    RaiseEvent UpdateInfoText("Init device...")
    Dim error_message = String.Empty
    If serialport Is Nothing Then Throw New ArgumentException("Argument cannot be Nothing.", "serialport")
    port = serialport

    Try
      If Not port.OpenPort(error_message) Then Throw New ArgumentException(error_message)
      Dim bid As BID = ReadBIDFromDevice()
      If bid Is Nothing Then Throw New ArgumentException("Serialport could not Communicate", "serialport")
      typ = GetDeviceTypeFromBID(bid.DeviceCodes)
      ' An unknown type never reports service mode, whatever its sense bits are.
      If typ = TDeviceTyp.Typ_Unkown Then
        isServiceMode = False
      Else
        isServiceMode = CheckDeviceServiceMode(bid.DeviceCodes)
      End If

    Finally
      ' This runs on every path, so an exception thrown here still leaves the port closed.
      port.ClosePort(error_message)
    End Try
  End Sub

  ''' <summary>
  ''' writes the data to the device
  ''' </summary>
  ''' <param name="data">data to write</param>
  ''' <param name="error_message">contains the error message after returning</param>
  ''' <returns>true if writing was successfull</returns>
  Public Function WriteEeprom(ByVal data As EepromData, ByRef error_message As String) As Boolean
    ' The unlock sequence must be sent before any WRITEE line.
    WriteUnlockEeprom()
    If Not WriteEepromData(data, error_message) Then Return False


    'End of writing
    Return True
  End Function

  ''' <summary>
  ''' reads the data to given parameter
  ''' </summary>
  ''' <param name="data">Data to read all data. Get Balance Codes are activated data argument is deadened.</param>
  ''' <param name="error_message">contains the error after returning</param>
  ''' <returns>true if reading was successfull</returns>
  Public Function ReadEeprom(ByRef data As EepromData, ByRef error_message As String) As Boolean
    data = New EepromData()
    If Not ReadEepromData(data) Then
      error_message = "Failed to read eeprom data."
      Return False
    End If

    If Not ReadEepromBid(data) Then
      error_message = "Failed to read bid."
      Return False
    End If

    'end of reading
    Return True
  End Function

  ''' <summary>
  ''' Analyses the given BID for its typ
  ''' </summary>
  ''' <param name="codes">codes to use for decoding</param>
  ''' <returns>devicetype</returns>
  Public Shared Function GetDeviceTypeFromBID(ByVal codes As BalanceCodes) As TDeviceTyp
    Dim result As TDeviceTyp = TDeviceTyp.Typ_Unkown
    ' Gaps such as 291 to 499, and everything below 100 or above 999, give Typ_Unkown. For
    ' example, rangecode 650 gives Typ_160.
    Select Case codes.rangecode
      Case 100 To 290, 500 To 599, 800 To 999
        result = TDeviceTyp.Standart
      Case 600 To 699
        result = TDeviceTyp.Typ_160
      Case 700 To 799
        result = TDeviceTyp.Typ_XM120
      Case Else
        result = TDeviceTyp.Typ_Unkown
    End Select
    Return result
  End Function
#End Region

#Region "Private Methods"

#Region "Writing"

  ''' <summary>
  ''' writes the eeprom data to the device
  ''' </summary>
  Private Function WriteEepromData(data As EepromData, ByRef error_message As String) As Boolean
    Dim updateevent As New UpdateEventStructure(True, 0, 100, 0)
    RaiseEvent UpdateInfoText("Write data...")
    RaiseEvent UpdateProgressBar(updateevent)
    'schreiben
    For address As Integer = 0 To EEPROM_SIZE - 1 Step 64
      ' Each pass dequeues one line, so 16 lines must be queued. After a write the queue is
      ' consumed and has to be refilled before writing again.
      Dim line As String = data.DequeueDataLine()
      If Not WriteEepromDataLine(address, line) Then
        error_message = "Transfer error."
        updateevent.inProgress = False
        RaiseEvent UpdateProgressBar(updateevent)
        Return False
      Else
        ' Progress is taken before moving to the next address. The last line (address 960) shows
        ' 100 / 1024 * 960 = 93.75, stored as 94, and the final event does not raise it to 100.
        updateevent.currentValue = updateevent.maxValue / EEPROM_SIZE * address
        RaiseEvent UpdateProgressBar(updateevent)
      End If
      delay_ms(100)
    Next

    'updating progressbar
    updateevent.inProgress = False
    RaiseEvent UpdateProgressBar(updateevent)
    Return True
  End Function

  ''' <summary>
  ''' sends the sequence for unlocking the eeprom of the device
  ''' </summary>
  Private Sub WriteUnlockEeprom()
    ' "WEEPW" is sent twice, 100 ms apart, then there is a 500 ms wait before data is sent.
    port.SendLine("WEEPW" & vbCrLf)
    Threading.Thread.Sleep(100)
    port.SendLine("WEEPW" & vbCrLf)
    delay_ms(500)
  End Sub

  Private Function WriteEepromDataLine(ByVal address As Integer, ByVal line As String) As Boolean
    ' Byte2EepromString gives lowercase hex, but the read-back comparison is case-sensitive, so
    ' the line is uppercased before it is sent and compared.
    line = UCase(line)
    ' The address is five uppercase hex digits, so 64 becomes "00040".
    Dim command As String = String.Format("WRITEE{0:X5} {1}", address, line)

    port.SendLine(command)
    delay_ms(1000)
    Return CheckWriteEepromDataLine(address, line)
  End Function

  ''' <summary>
  ''' checks the just written line
  ''' </summary>
  ''' <param name="address">written address</param>
  ''' <param name="line">written line</param>
  ''' <returns>true if written line is verified</returns>
  Private Function CheckWriteEepromDataLine(ByVal address As Integer, ByVal line As String) As Boolean
    Dim answer As String = String.Empty
    If Not ReadEepromLine(address, answer) Then
      Return False
    End If
    ' The reply carries the data followed by a 2-character checksum. Only the data part is
    ' compared, so the checksum is not checked here.
    answer = Strings.Left(answer, line.Length)
    Return line.Equals(answer)
  End Function

#End Region

#Region "Reading"

  ''' <summary>
  ''' Reads the eepromdata from device
  ''' </summary>
  Private Function ReadEepromData(ByRef data As EepromData) As Boolean
    Dim address As Integer = 0
    Dim failure As Boolean = False
    Dim updateevent As New UpdateEventStructure(True, 0, 100, 0)
    data.ClearData()

    RaiseEvent UpdateInfoText("Read data...")
    RaiseEvent UpdateProgressBar(updateevent)
    Do

      Dim line As String = String.Empty
      Try
        ' Any failure ends the loop. Lines already queued stay in data.
        If Not ReadEepromLine(address, line) Then Throw New Exception("Failed to read data from eeprom.")
        If Not AddToEepromData(data, line) Then Throw New Exception("Failed to add data.")

        address += 64
        ' The address is advanced before progress is computed, so the last line reports 100.
        updateevent.currentValue = updateevent.maxValue / EEPROM_SIZE * address
        RaiseEvent UpdateProgressBar(updateevent)
        ' This lets the form repaint and handle input between lines.
        Application.DoEvents()

      Catch e As Exception
        failure = True
        Exit Do
      End Try
    Loop Until address >= EEPROM_SIZE Or failure

    'end of reading
    updateevent.inProgress = False
    RaiseEvent UpdateProgressBar(updateevent)

    Return Not failure
  End Function

  ''' <summary>
  ''' Reads the bid from device
  ''' </summary>
  ''' <param name="data">reference to class which contains the bid from device</param>
  Private Function ReadEepromBid(ByRef data As EepromData) As Boolean
    RaiseEvent UpdateInfoText("Read ID...")
    Dim deviceBid As BID = ReadBIDFromDevice()
    If deviceBid Is Nothing Then Return False
    data.Bid = deviceBid

    'end of reading
    Return True
  End Function

  ''' <summary>
  ''' Adds the repliéed string to eeprom data queue
  ''' </summary>
  ''' <param name="data">data buffer</param>
  ''' <param name="dataString">replied eeprom data</param>
  ''' <returns>true if data was added successfull</returns>
  Private Function AddToEepromData(ByRef data As EepromData, ByVal dataString As String) As Boolean
    Dim csum As String
    ' The last two characters are the checksum and everything before them is data.
    Dim data_str As String = Strings.Left(dataString, dataString.Length - 2)
    'in case of broken returnstring to next parsing queue
    csum = Mid(dataString, dataString.Length - 1, 2)
    Return data.QueueDataLine(data_str, csum)
  End Function

  ''' <summary>
  ''' reads the BID Command
  ''' </summary>
  ''' <returns>a bid if successfull or nothing id failure happens</returns>
  Private Function ReadBIDFromDevice() As BID
    Try
      port.SendLine("BID")
      ' The first line gets 1500 ms and the others 1000 ms each. Any exception, including from the
      ' BID constructor, returns Nothing.
      Dim read As String() = New String(3) {}
      port.ReadLine(read(0), 1500)
      port.ReadLine(read(1), 1000)
      port.ReadLine(read(2), 1000)
      port.ReadLine(read(3), 1000)

      Return New BID(read(0), read(1), read(2), read(3))

    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Reads the given eepromline
  ''' </summary>
  Private Function ReadEepromLine(ByVal Addr As Integer, ByRef answer As String) As Boolean
    ' Here the address is unpadded hex, so 64 becomes "40" and 0 becomes "0". This differs from
    ' the five-digit WRITEE format.
    Dim cmd As String = "READE" & Hex(Addr)
    Dim cnt As Integer
    Dim maxcount As Integer

    Dim answerReceived As Boolean = False

    'Anzahl Telegramm Versuche ermitteln
    cnt = 0
    maxcount = 5

    ' The timeout is 1200 ms plus the time to transfer 1056 characters. At 9600 baud that is 1056
    ' / 9600 * 1000 = 110 ms, giving 1310 ms.
    Dim timeout As Integer = 1200 + CInt((EEPROM_SIZE + 32) / Convert.ToInt32(port.Baudrate) * 1000)

    answer = String.Empty
    ' The buffer is purged once only, not before each retry.
    port.PurgeInBuffer()
    Do

      port.SendAndReceiveLine(cmd, answer, timeout)

      'Antwort ist 2 Byte Checksumme + 128 Byte Daten + CR + LF
      answerReceived = (answer.Length >= 130)

      'Trying the next
      cnt += 1

    Loop Until answerReceived OrElse (cnt >= maxcount)
    Return answerReceived
  End Function

  ''' <summary>
  ''' Checks if the device stands in service mode
  ''' </summary>
  ''' <param name="codes">codes to check</param>
  ''' <returns>true if service mode is active</returns>
  Private Function CheckDeviceServiceMode(ByVal codes As BalanceCodes) As Boolean
    ' The service bit depends on the type: bit 0 for Typ_160, bit 3 for Typ_XM120, and bit 6
    ' otherwise. For example, sense bits 4A (0100 1010) mean service mode for XM120 and standard
    ' types, but not for 160.
    Select Case (typ)
      Case TDeviceTyp.Typ_160
        Return ((codes.sense_bits And &H1) = &H1)
      Case TDeviceTyp.Typ_XM120
        Return ((codes.sense_bits And &H8) = &H8)
      Case Else
        Return ((codes.sense_bits And &H40) = &H40)
    End Select
  End Function

#End Region

#End Region

#Region "IDisposable Support"
  Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

  ' IDisposable
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        ' Clearing the info text is the only cleanup done here.
        RaiseEvent UpdateInfoText("")
      End If
    End If
    Me.disposedValue = True
  End Sub

#Region " IDisposable Support "
  ''' <summary>
  ''' Disposes the class for cleanUP.
  ''' </summary>
  Public Sub Dispose() Implements System.IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region

#End Region

End Class
