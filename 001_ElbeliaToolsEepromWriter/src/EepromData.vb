Imports System.Math
Imports System.IO

''' <summary>
''' Contains all eepromdata. Holds es queue for transfer as eepromstring. Is able to read / write to file
''' </summary>
Public Class EepromData
#Region "Variables"
  ''' <summary>
  ''' contains the data as string value
  ''' </summary>
  Private data As Queue(Of EepromString)

  ''' <summary>
  ''' contains the bid
  ''' </summary>
  Dim _balanceId As BID
#End Region

#Region "Properties"
  ''' <summary>
  ''' contains the bid
  ''' </summary>
  Public Property Bid() As BID
    Set(ByVal value As BID)
      _balanceId = value
    End Set
    Get
      Return _balanceId
    End Get
  End Property

  ''' <summary>
  ''' returns the devicetype if bid is set
  ''' </summary>
  Public ReadOnly Property DeviceTyp() As TDeviceTyp
    Get
      If _balanceId Is Nothing Then Return TDeviceTyp.Typ_Unkown
      Return Eeprom.GetDeviceTypeFromBID(_balanceId.DeviceCodes)
    End Get

  End Property

#End Region

#Region "Public methods"
  Sub New()
    data = New Queue(Of EepromString)
  End Sub

  ''' <summary>
  ''' creates a byte from an eepromstring
  ''' </summary>
  Public Shared Function EepromString2Byte(ByVal str As String) As Byte
    ' Only the first two characters are used.
    Return Val("&H" & str.Chars(0) & str.Chars(1))
  End Function

  ''' <summary>
  ''' Transforms byte to string hex value
  ''' </summary>
  ''' <param name="data">value to transform</param>
  Public Shared Function Byte2EepromString(ByVal data As Byte) As String
    ' The result is lowercase. WriteEepromDataLine uppercases it before sending.
    Return String.Format("{0:x2}", data)
  End Function


#Region "Read / Write File"

  ''' <summary>
  ''' Reads eeprom data from given filepath
  ''' </summary>
  ''' <param name="path">filepath to read</param>
  ''' <param name="error_message">reference to contain the error message if reading failed</param>
  ''' <returns>true if reading was successfull</returns>
  Public Function ReadDataFromFile(ByVal path As String, ByRef error_message As String) As Boolean
    Dim file As New FileInfo(path)
    ' A missing file throws instead of returning False, because this check runs outside the Try.
    If Not file.Exists Then Throw New ArgumentException("Path not valid.")

    Dim filestream As StreamReader = Nothing
    Try
      ' The order matters. Header lines are skipped and the 1024 raw bytes are read through
      ' BaseStream before ReadToEnd is called. The reader has buffered nothing yet, so ReadToEnd
      ' starts right after the data.
      filestream = New StreamReader(New FileStream(path, FileMode.Open, FileAccess.Read))
      InitDataStream(filestream)
      If Not ReadAllData(filestream, error_message) Then Return False
      If Not ReadBidDataFromStream(filestream, error_message) Then Return False
      Return True

    Catch ex As Exception
      error_message = "Error occured, when trying to read file."
      Return False

    Finally
      If filestream IsNot Nothing Then filestream.Close()
    End Try

  End Function

  ''' <summary>
  ''' Saves eeprom data to given path
  ''' </summary>
  ''' <param name="path">path to save file</param>
  ''' <param name="error_message">reference to get errormessage if saving failed</param>
  ''' <returns>true if filesave was successfully</returns>
  Public Function SaveToFile(ByVal path As String, ByRef error_message As String) As Boolean

    Dim filestream As StreamWriter = Nothing
    Try
      filestream = New StreamWriter(path, False)
      If filestream Is Nothing Then
        error_message = "Could not open filestream."
        Return False
      End If

      'Saving data
      Dim blocks As New Queue(Of EepromString)(Me.data)
      Do
        ' A copy of the queue is emptied, so the data stays for a later save or transfer. With an
        ' empty queue, Dequeue throws on the first pass and the function returns False.
        Dim data_bytes As Byte() = blocks.Dequeue.GetData()

        'Write as Data
        filestream.BaseStream.Write(data_bytes, 0, data_bytes.Count)

      Loop Until blocks.Count = 0

      'write the device id
      filestream.Write(ConvertBID2EEpromString(Me.Bid))
      filestream.Close()
      Return True
    Catch e As Exception
      error_message = e.Message
      If filestream IsNot Nothing Then filestream.Close()
      Return False
    End Try

  End Function

  ''' <summary>
  ''' converts the given bid into string. Result ready for writing file. Variables will stringformatted
  ''' </summary>
  ''' <param name="bid">bid to convert</param>
  Public Function ConvertBID2EEpromString(ByVal bid As BID) As String
    Return FormatStringToLength16(bid.DeviceCodes.ToString()) + _
           FormatStringToLength16(bid.DeviceName) + _
           FormatStringToLength16(bid.DeviceSoftware) + _
           FormatStringToLength16(bid.DeviceSeriesNumber)
  End Function

  ''' <summary>
  ''' returns a string with a minimum length of 16 Chars
  ''' </summary>
  Function FormatStringToLength16(ByVal s As String) As String
    ' The string is padded with at least one NUL, which ends the field, up to a multiple of 16.
    ' A length of 15 gives 16, 16 gives 32, and an empty string gives 16 NULs.
    Dim count As Integer = Ceiling((s.Length + 1) / 16)
    Return s.PadRight(16 * count, Chr(0))
  End Function

#End Region

#Region "Variable data managment"
  ''' <summary>
  ''' writes a queue with given string
  ''' </summary>
  Public Function QueueDataLine(ByVal data As String, ByVal checksumme As String) As Boolean
    Dim es As New EepromString(data)
    Dim csum As Byte = EepromString2Byte(checksumme)

    ' A line whose checksum does not match is not queued.
    If csum = es.GetChecksum Then
      Me.data.Enqueue(es)
      Return True
    Else
      Return False
    End If
  End Function

  ''' <summary>
  ''' Dequeues to first eepromstring. Transforms it into hex string
  ''' </summary>
  Public Function DequeueDataLine() As String
    ' 64 bytes become 128 lowercase hex characters.
    Dim current As EepromString = Me.data.Dequeue
    Dim hex_line As String = String.Empty
    For Each dt As Byte In current.GetData
      hex_line = hex_line + Byte2EepromString(dt)
    Next
    Return hex_line
  End Function

  ''' <summary>
  ''' clears the actual queue
  ''' </summary>
  Public Sub ClearData()
    data.Clear()
  End Sub

#End Region
#End Region

#Region "Private methods"

#Region "File Handling"
  ''' <summary>
  ''' reads elbelia filestream to first data
  ''' </summary>
  ''' <param name="stream">stream to read</param>
  Private Sub InitDataStream(ByRef stream As StreamReader)
    ' Up to two leading lines that begin with a space (20 hex) and end in CRLF are skipped. On the
    ' first line that does not begin with a space, the stream goes back to that line's start.
    ' Reaching the end of the file goes back to 0.
    Dim lastposition As Long = 0
    Dim byteInfo As Integer

    Try
      For headerLine As Integer = 0 To 1
        'wenn sich in der zweiten zeile werte befinden, muss der Streampointer auf die
        'Position zurückgerollt werden
        If Not stream.BaseStream.ReadByte = &H20 Then
          stream.BaseStream.Position = lastposition
          Exit For 'Ends the loop
        Else
StartReading:
          'Solange ausgeschlossen wird, bis die Zeile zunde ist
          byteInfo = stream.BaseStream.ReadByte
          If byteInfo = &HD Then  'Wenn der Definierte Zeichensatz des EoL erkannt ist
            ' A CR not followed by LF does not end the line. The byte after it is consumed and
            ' scanning continues.
            If stream.BaseStream.ReadByte = &HA Then  'prüfen, ob der 2. Teil des EoL dastsecht
              lastposition = stream.BaseStream.Position  'Wenn es zutrifft Stream spulen
            Else
              GoTo StartReading
            End If
          ElseIf byteInfo = -1 Then 'Fehler wenn Filestream am ende des Filestreams angekommen ist
            stream.BaseStream.Position = 0 'Stream zurickspulen
            Exit For 'Ends the loop
          Else
            GoTo StartReading
          End If
        End If
      Next
    Finally
      ' Skipped header text longer than 40 bytes makes the file count as broken. ReadDataFromFile
      ' catches this and reports its generic read error.
      If stream.BaseStream.Position > 40 Then  'Wenn der Streampointer zu weit gespult wurde, wurde die 2. Reihe durchlaufen
        Throw New Exception("Eeprom file seems to be broken. Please contact service and support.")
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Reads all eepromdata from stream
  ''' </summary>
  ''' <param name="stream">stream to read from</param>
  ''' <param name="error_message">reference to error message if failture happens</param>
  ''' <returns>true if reading was successfull</returns>
  Private Function ReadAllData(ByRef stream As StreamReader, ByRef error_message As String) As Boolean
    Try
      ' There are 16 blocks of 64 bytes each, 1024 in total. A short read leaves the rest of a
      ' block at zero.
      For address As Integer = 0 To 1023 Step 64
        Dim blockBytes(63) As Byte
        stream.BaseStream.Read(blockBytes, 0, 64)
        Dim es As New EepromString(blockBytes)
        Me.data.Enqueue(es)
      Next
      Return True
    Catch ex As Exception
      error_message = "Could not read all eeprom data. Unkown Error."
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Reads the bid data from stream
  ''' </summary>
  ''' <param name="stream">stream to read from</param>
  ''' <param name="error_message">reference to error message if failture happens</param>
  ''' <returns>true if reading was successfull</returns>
  Private Function ReadBidDataFromStream(ByRef stream As StreamReader, ByRef error_message As String) As Boolean
    Dim all_text As String = stream.ReadToEnd()
    ' NUL padding and line breaks both separate fields. Fields after the fourth are ignored.
    Dim bid_strings() As String = all_text.Split({Chr(0), Chr(10), Chr(13)}, StringSplitOptions.RemoveEmptyEntries)
    If bid_strings.Length < 4 Then
      error_message = "Could not decode BID from Stream."
      Return False
    End If
    Me.Bid = New BID(bid_strings(0), bid_strings(1), bid_strings(2), bid_strings(3))

    Return True
  End Function
#End Region

#End Region

End Class
