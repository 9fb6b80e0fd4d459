' Wraps one shared serial port for talking to an instrument through text commands, and finds which
' port and line settings an instrument answers on. Most send and receive routines note whether the
' port was open, open it if needed and close it again afterwards, so callers may hold the port
' open or leave it closed. Replies are gathered by polling the receive buffer in loops that call
' Application.DoEvents, check the cancelCurrentAction flag and stop at a deadline built from
' GetTickCount. Settings move between the port, TInterfaceSetting objects, setting strings and the
' stored application setting serialPortSetting. Auto-detection runs one probe per port name on its
' own thread, each with its own port object.
Imports Elbelia.Tools.InterfaceForm
Imports Elbelia.Tools.InterfaceForm.frmInterface

Public Module modSerialport
    ''' <summary>
    ''' Both arrays are indexed by the numeric value of the matching System.IO.Ports enum, Handshake
    ''' 0 to 2 and StopBits 0 to 3, so StopBits.OnePointFive (3) maps to "1.5".
    ''' </summary>
    Public HANDSHAKE_TEXT() As String = New String() {"None", "Xon/Xoff", "Hardware"}
    Public STOPBITS_TEXT() As String = New String() {"None", "1", "2", "1.5"}

    ''' <summary>
    ''' The single port behind every module routine; ReInitialize and ClosePort may replace this
    ''' object, so callers should fetch it through sp each time rather than keep a reference.
    ''' </summary>
    Private WithEvents port As New System.IO.Ports.SerialPort
    Public ReadOnly Property modSerialport_isOpen As Boolean
        Get
            Return port IsNot Nothing AndAlso port.IsOpen
        End Get
    End Property
    Public ReadOnly Property sp As IO.Ports.SerialPort
        Get
            Return port
        End Get
    End Property

    Public Property baudrate As Integer
        Get
            Return port.BaudRate
        End Get
        Set(value As Integer)
            ' The value is changed with the port closed; a port that was open is reopened with
            ' throwException set, so a baud rate the port cannot open at raises an exception
            ' instead of failing quietly.
            Dim OpenBefore As Boolean = modSerialport_isOpen
            modSerialport_ClosePort()
            port.BaudRate = value
            If OpenBefore Then modSerialport_OpenPort(True)
        End Set
    End Property

    ''' <summary>
    ''' Returns the first rate in list at which the port opens, or the current rate when none opens
    ''' or list is empty; with {115200, 9600} and only 9600 opening, 9600 is returned. Opening is
    ''' the only test, no data is exchanged, and the original rate and open state are restored
    ''' afterwards.
    ''' </summary>
    Public Function modSerialport_TestWorkingBaudrate(ByVal list As Integer()) As Integer
        Dim result As Integer
        Dim PortIsOpen As Boolean
        Dim newBaud, currentBaud As Integer
        currentBaud = baudrate
        result = currentBaud
        PortIsOpen = modSerialport_isOpen

        For Each newBaud In list
            modSerialport_ClosePort()
            ' The port is closed at this point, so the setter applies the value without reopening.
            baudrate = newBaud
            If Not modSerialport_OpenPort() Then Continue For

            result = newBaud
            modSerialport_ClosePort()
            Exit For
        Next

        baudrate = currentBaud
        If PortIsOpen Then modSerialport_OpenPort()

        Return result
    End Function

    Public Sub modSerialport_ReInitialize()
        Try
            Dim setup As TInterfaceSetting
            ' Settings are copied before closing so the fresh port object built below gets the
            ' same line settings; any exception here is swallowed.
            setup = TInterfaceSetting.CopyFromSerialport(port)
            port.Close()
            While port.IsOpen
                Application.DoEvents()
            End While
            port = New IO.Ports.SerialPort
            modSerialport_InitPort(setup)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies the module's fixed defaults for line ending, timeouts and encoding, then the
    ''' caller's settings last; DTR is raised on every initialization.
    ''' </summary>
    Public Sub modSerialport_InitPort(ByVal settings As TInterfaceSetting)
        port.NewLine = PORT_NEWLINE_STRING
        port.ReadTimeout = PORT_READTIMEOUT
        port.WriteTimeout = PORT_WRITETIMEOUT
        port.Encoding = PORT_ENCODING
        If Type.GetType("Mono.Runtime") Is Nothing Then port.ParityReplace = 0 ' Mono does not implement ParityReplace
        port.DtrEnable = True
        settings.AssignToSerialport(port)
    End Sub

    '########################################################################
    ' closes the serialport, if possible
    Public Sub modSerialport_ClosePort()
        If port.IsOpen Then
            Dim setup As TInterfaceSetting
            ' The snapshot is taken while the port is still usable, so that if Close throws, the
            ' replacement built in the handler starts with the same settings.
            setup = TInterfaceSetting.CopyFromSerialport(port)
            Try
                port.Close()
                While port.IsOpen
                    Application.DoEvents()
                End While
            Catch ex As Exception
                ' After a failed close the old object is dropped and a fresh, closed port takes
                ' its place; the exception is logged, not rethrown.
                port = New IO.Ports.SerialPort
                modSerialport_InitPort(setup)
                modLogging_WriteToLog(ex)
            End Try
        End If
    End Sub

    '########################################################################
    ' opens the serialport, if it is possible
    Public Function modSerialport_OpenPort(Optional throwException As Boolean = False) As Boolean
        ' An already open port counts as success without touching it. On failure throwException
        ' decides: the error is wrapped with the original as inner exception, or it is logged and
        ' False returned.
        If modSerialport_isOpen Then Return True
        Try
            port.Open()
        Catch ex As Exception
            If throwException Then
                Throw New Exception("Failed to open Serialport." & vbNewLine & "Reason:", ex)
            Else
                modLogging_WriteToLog(ex)
                Return False
            End If
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Replaces the encoding set by InitPort for all later string reads and writes; byte-array
    ''' writes are not affected.
    ''' </summary>
    Public Sub modSerialport_SetUnicode(ByVal enable As Boolean)
        If enable Then
            port.Encoding = System.Text.Encoding.BigEndianUnicode
        Else
            port.Encoding = System.Text.Encoding.GetEncoding(28591)
        End If
    End Sub

    Public Enum TPortChangeOptions
        None = 0
        Store = 1
        Restore = 2
    End Enum

    ''' <summary>
    ''' Store saves the port's current settings into serialPortSetting before the new ones are
    ''' applied; Restore discards the passed settings and replaces them through ByRef with the
    ''' stored ones, so the caller sees what was applied; None only applies settings.
    ''' </summary>
    Public Sub modSerialport_ChangeSettings(ByRef settings As TInterfaceSetting, Optional storeOptions As TPortChangeOptions = TPortChangeOptions.None)
        If storeOptions = TPortChangeOptions.Store Then
            '(= 1) Save actual to register
            Dim current As TInterfaceSetting = TInterfaceSetting.CopyFromSerialport(port)
            current.StoreToApplication(My.Settings.serialPortSetting)
        End If

        If storeOptions = TPortChangeOptions.Restore Then
            '(= 2) or restore from register
            settings = Tools.InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting)
        End If

        settings.AssignToSerialport(port)
    End Sub

    Public Function modSerialport_GetSettings() As TInterfaceSetting
        Return TInterfaceSetting.CopyFromSerialport(port)
    End Function

    '########################################################################
    ' sets the transfer mode of the connected ELBELIA instrument...
    '  a stored variant needed for higher bps settings (only available with universal DL)
    Public Function modSerialport_SetTransfer(ByVal mode As Integer) As Boolean
        ' Mode 0 returns to the stored setting string; modes 1 to 3 keep the current port name
        ' with 460800, 57600 or 19200 baud. TRANSFER is sent at the old settings, then the port is
        ' switched and checked with ACK1; without an ACK within 500 ms the stored setting is
        ' reapplied and False returned. Modes outside 0 to 3 return False before anything is sent.
        Dim serialPortSetting As String
        Dim present As Boolean
        Dim interfaceSetup As TInterfaceSetting

        If mode < 0 Or mode > 3 Then Return False
        serialPortSetting = sp.PortName

        Select Case mode
            Case 0
                serialPortSetting = My.Settings.serialPortSetting
            Case 1
                ' With port name COM3 this builds "COM3,460800,8,None,One,None".
                serialPortSetting = serialPortSetting & ",460800,8,None,One,None"
            Case 2
                serialPortSetting = serialPortSetting & ",57600,8,None,One,None"
            Case 3
                serialPortSetting = serialPortSetting & ",19200,8,None,One,None"
        End Select

        present = modSerialport_isOpen
        If Not present AndAlso Not modSerialport_OpenPort() Then Return False

        modSerialport_SendLine(vbNewLine & "TRANSFER" & mode)
        ' The command must leave the output buffer, plus a 100 ms pause, before the settings
        ' change, otherwise its tail would go out at the new baud rate.
        modSerialport_WaitUntilSend()
        delay_ms(100)

        interfaceSetup = TInterfaceSetting.AssignFromString(serialPortSetting)
        modSerialport_ChangeSettings(interfaceSetup)

        modSerialport_SendLine(vbNewLine & "ACK1")
        Dim response As String
        response = ""
        If modSerialport_WaitResponce(500, response, ACK) <> TReturnValue.RT_OK Then
            interfaceSetup = TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting)
            modSerialport_ChangeSettings(interfaceSetup)
            modSerialport_SetTransfer = False
        Else
            modSerialport_SetTransfer = True
            modSerialport_SendLine("") ' Send reset to device (necessary for universal DL device)
            ' Discards whatever the device answered to the empty line.
            modSerialport_ReadAllBytes()
        End If


        ' A port that was closed on entry is closed again on both the success and the failure
        ' path.
        If Not present Then modSerialport_ClosePort()
    End Function

    '########################################################################
    ' sends the line
    Public Sub modSerialport_SendLine(ByVal line As String)
        ' Nothing is ignored, but an empty string still sends the port's NewLine, which the reset
        ' routines use. If the port cannot be opened nothing is sent and no error is raised; a
        ' write failure closes a temporarily opened port and rethrows.
        If line Is Nothing Then Exit Sub

        ' Write the processed result to the port
        Dim wasOpen As Boolean = modSerialport_isOpen
        If modSerialport_OpenPort() Then
            Try
                port.WriteLine(line)
            Catch ex As Exception
                If Not wasOpen Then modSerialport_ClosePort()
                Throw
            End Try
        End If
        If Not wasOpen Then modSerialport_ClosePort()
    End Sub

    '########################################################################
    ' sends the line
    Public Sub modSerialport_Write(ByVal text As String)
        ' Unlike SendLine, empty text is skipped and no line ending is added.
        If text Is Nothing Then Exit Sub
        If text = String.Empty Then Exit Sub

        ' Write the processed result to the port
        Dim wasOpen As Boolean = modSerialport_isOpen
        If modSerialport_OpenPort() Then
            port.Write(text)
        End If
        If Not wasOpen Then modSerialport_ClosePort()
    End Sub
    '########################################################################
    ' sends the line
    Public Sub modSerialport_Write(ByVal array() As Char)
        ' Characters are converted to bytes with the port's current encoding.
        If array Is Nothing Then Exit Sub
        If array.Length = 0 Then Exit Sub

        ' Write the processed result to the port
        Dim wasOpen As Boolean = modSerialport_isOpen
        If modSerialport_OpenPort() Then
            port.Write(array, 0, array.Length)
        End If
        If Not wasOpen Then modSerialport_ClosePort()
    End Sub
    '########################################################################
    ' sends the line
    Public Sub modSerialport_Write(ByVal array() As Byte)
        ' Bytes are written raw, independent of the encoding chosen by SetUnicode.
        If array Is Nothing Then Exit Sub
        If array.Length = 0 Then Exit Sub

        ' Write the processed result to the port
        Dim wasOpen As Boolean = modSerialport_isOpen
        If modSerialport_OpenPort() Then
            port.Write(array, 0, array.Length)
        End If
        If Not wasOpen Then modSerialport_ClosePort()
    End Sub

    '########################################################################
    ' send and try to receive an answer comming from the com port.
    ' the sending must be command and the receiving must end with crlf (i.e: befehl\r\n)
    Public Function modSerialport_SendReceiveCommand(ByVal command As String, ByRef answer As String, Optional ByVal timeout_ms As Integer = 1000, Optional lineCount As Integer = -1) As Boolean
        ' Stale input is drained first when the port was already open; pending output is then
        ' awaited and both buffers discarded, so answer holds only bytes that arrive after
        ' command.
        Dim wasOpen As Boolean = modSerialport_isOpen
        If wasOpen Then modSerialport_ReadAllBytes() ' clears receive buffer

        modSerialport_SendReceiveCommand = False
        If modSerialport_OpenPort() Then
            While port.BytesToWrite > 0 ' waiting until the senddata is transferred on the outer wire
                Application.DoEvents()
            End While
            port.DiscardInBuffer()
            port.DiscardOutBuffer()

            answer = String.Empty
            modSerialport_SendLine(command)
            ' timeout_ms becomes an absolute tick deadline. lineCount drops by one for each CRLF
            ' seen; with the default -1 it never reaches 0, so the loop runs until the deadline.
            timeout_ms += GetTickCount()
            Do
                Application.DoEvents()
                If cancelCurrentAction Then
                    If Not wasOpen Then modSerialport_ClosePort()
                    Throw New CancelException
                End If

                ' collecting data
                Dim data As String = modSerialport_ReadAllBytes()
                answer = answer & data
                ' readuntil crlf reached (or datalimit exeeded)
                Dim index As Integer = 0
                Do
                    index = data.IndexOf(vbNewLine)
                    If index < 0 Then Exit Do
                    ' Mid is 1-based: index is the 0-based position of the CRLF, so index + 3
                    ' starts just after it; for "OK" & CRLF & "X", index is 2 and Mid returns "X".
                    data = Mid(data, index + 3)
                    lineCount -= 1
                    ' lastline detected or timeout reached
                Loop
            Loop While (timeout_ms > GetTickCount) And Not (lineCount = 0)
            ' Success means any text arrived, even fewer lines than requested; answer keeps all
            ' received text including line endings.
            modSerialport_SendReceiveCommand = Not (answer = String.Empty)
        End If
        If Not wasOpen Then modSerialport_ClosePort()
    End Function
    '########################################################################
    ' reads the given count of lines
    Public Function modSerialport_ReceiveLine(ByVal timeout As Integer, Optional ByVal lineCount As Integer = 1) As String()
        ' READLINEs answer
        If lineCount <= 0 Then Return New String() {String.Empty}

        ' A lineCount of zero or less returns one empty string instead. Entries stay Nothing for
        ' lines that time out or are never read, and ReadTimeout is swapped for timeout only
        ' during this call.
        Dim line(lineCount - 1) As String
        Dim t_readTimeout As Integer = sp.ReadTimeout
        Dim wasOpen As Boolean = modSerialport_isOpen
        modSerialport_OpenPort()
        sp.ReadTimeout = timeout
        For i As Integer = 0 To lineCount - 1
            Try
                line(i) = sp.ReadLine
                If cancelCurrentAction Then
                    Exit For
                End If
            Catch ex As TimeoutException
                ' A timed-out line is left as Nothing and reading moves on to the next line unless
                ' cancelled; any other exception ends reading.
                If cancelCurrentAction Then
                    Exit For
                End If
            Catch ex As Exception
                Exit For
            End Try
        Next
        If Not wasOpen Then modSerialport_ClosePort()
        sp.ReadTimeout = t_readTimeout
        Return line
    End Function
    '########################################################################
    ' collects receivedata and tries to find "comparTo" in that data
    ' returns 0 for timeout, no data received
    ' returns 1 for data found
    ' returns 2 for timeout, no "comparTo" found, but data
    Public Function modSerialport_WaitResponce(ByVal timeout As Integer, ByRef responce As String, ByVal comparTo As String) As Integer
        Dim tickLimit As Integer
        Dim wasOpen As Boolean
        Dim data As String
        Dim read As Integer

        wasOpen = modSerialport_isOpen
        ' The result starts as RT_Timeout, which is also what a cancel returns.
        modSerialport_WaitResponce = TReturnValue.RT_Timeout
        If modSerialport_OpenPort() Then
            responce = String.Empty
            tickLimit = timeout + GetTickCount()

            Do
                Application.DoEvents()
                If cancelCurrentAction Then
                    If Not wasOpen Then modSerialport_ClosePort()
                    Exit Function
                End If
                ' datacollection
                data = If(sp.BytesToRead > 0, sp.ReadExisting(), String.Empty) ' Mono's ReadExisting waits and throws when no byte is there
                If data.Length > 0 Then
                    responce = responce & data
                    ' Character 17 is stripped from the accumulated reply before searching, so it
                    ' never appears in responce or interrupts a match.
                    responce = responce.Replace(Chr(17), "")
                    ' searching
                    read = InStr(responce, comparTo, CompareMethod.Text)
                    If read > 0 Then
                        modSerialport_WaitResponce = TReturnValue.RT_OK
                        Exit Do
                    End If
                End If
            Loop Until GetTickCount() >= tickLimit

            If modSerialport_WaitResponce = TReturnValue.RT_Timeout Then
                ' no expected responce
                If Not responce = String.Empty Then modSerialport_WaitResponce = TReturnValue.RT_Wrong
            End If

        End If
        If Not wasOpen Then modSerialport_ClosePort()
    End Function

    '########################################################################
    ' reads out all available bytes in the buffer
    Public Function modSerialport_ReadAllBytes() As String
        ' Returns an empty string when the port is closed or nothing is waiting, so it never
        ' blocks; callers use it to discard pending input.
        modSerialport_ReadAllBytes = String.Empty
        If Not modSerialport_isOpen Then Exit Function
        modSerialport_ReadAllBytes = If(sp.BytesToRead > 0, sp.ReadExisting(), String.Empty) ' Mono's ReadExisting waits and throws when no byte is there
    End Function

    '########################################################################
    ' ends when the data in the port was deliverd into the sendbuffer(same as tx empty?)
    Public Sub modSerialport_WaitUntilSend()
        ' Spins with no time limit until the output buffer is empty.
        While sp.BytesToWrite <> 0
            Application.DoEvents()
        End While
    End Sub

    '########################################################################
    'reads from the com port to the given timout
    ' next ETX
    Public Function modSerialport_ReadToETX(ByVal timeout_ms As Integer) As String
        Dim data As String
        modSerialport_ReadToETX = String.Empty

        ' Unlike most routines here this neither opens nor closes the port. The loop ends when the
        ' latest chunk contains Chr(3), on cancel, or once the deadline has passed with no output
        ' pending; text after the ETX in that chunk stays in the result.
        timeout_ms += GetTickCount()
        Do
            Application.DoEvents()
            If cancelCurrentAction Then Exit Do

            data = If(sp.BytesToRead > 0, sp.ReadExisting(), String.Empty) ' Mono's ReadExisting waits and throws when no byte is there
            modSerialport_ReadToETX = modSerialport_ReadToETX & data

        Loop While data.IndexOf(Chr(3)) < 0 AndAlso (port.BytesToWrite > 0 Or GetTickCount() < timeout_ms)
    End Function

    '########################################################################
    'send a line and receive a ack or not
    ' receive, a complete with cr
    Public Function modSerialport_SendLineReceiveAck(ByVal line As String, Optional ByVal timeout_ms As Integer = 500, Optional ByRef answer As String = "") As Boolean
        ' Input is drained before sending so an old ACK cannot satisfy the wait; answer receives
        ' everything read until ACK or the timeout.
        Dim wasOpen As Boolean = modSerialport_isOpen
        modSerialport_SendLineReceiveAck = False
        If modSerialport_OpenPort() Then
            modSerialport_ReadAllBytes() ' clear the buffer for new data
            modSerialport_SendLine(line)                ' send the command to the serialport
            modSerialport_SendLineReceiveAck = (modSerialport_WaitResponce(timeout_ms, answer, ACK) = TReturnValue.RT_OK)
        End If
        If Not wasOpen Then modSerialport_ClosePort()
    End Function

    '########################################################################
    ' reads a single byte or data if char is free
    ' just for use with readBytes!!
    Public Function modSerialport_ReadByte(ByRef byteToRead As Integer) As Boolean
        ' Blocks up to the port's ReadTimeout; any exception, such as a timeout or a closed port,
        ' gives False.
        Try
            byteToRead = port.ReadByte()
            modSerialport_ReadByte = True
        Catch ex As Exception
            modSerialport_ReadByte = False
        End Try
    End Function

    Public Function modSerialport_ReadByte(ByRef byteToRead As Integer, ByVal timeout As Integer) As Boolean
        Dim timelimit As Integer
        ' Polls for up to timeout ticks and returns False without reading when nothing arrived;
        ' the byte is read only once one is waiting, so ReadByte does not block here.
        timelimit = GetTickCount() + timeout
        Do While port.BytesToRead <= 0
            If GetTickCount() > timelimit Then Return False
            Application.DoEvents()
        Loop
        byteToRead = port.ReadByte()
        Return True
    End Function

    '########################################################################
    ' reads out a fixed byte of data from the buffer
    Public Function modSerialport_ReadBytes(ByVal array As List(Of Byte), ByVal byteCount As Integer, Optional ByVal timeout As Integer = 100, Optional CRCByteCount As Integer = 0) As Boolean
        Dim i As Integer
        Dim nextbyte, byteToRead As Integer
        Dim timelimit As Integer
        ' The deadline covers the whole read, not each byte: byteCount 10 and CRCByteCount 2 need
        ' 12 bytes within timeout. Bytes are appended to the caller's list as they arrive, so on
        ' False the list may already hold part of the data.
        byteToRead = byteCount + CRCByteCount
        i = 0
        timelimit = GetTickCount() + timeout

        ' A total below 1 returns False without reading.
        If byteToRead < 1 Then Return False
        Try
            Do
                ' Waiting until char is ready for reading
                If Not modSerialport_ReadByte(nextbyte, 1) Then
                    If timelimit < GetTickCount() Then
                        Throw New System.Exception("Timeout")
                    End If
                Else
                    array.Add(CByte(nextbyte))
                    i += 1
                End If
            Loop Until byteToRead = i

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    '########################################################################
    ' Send the reset register to find out the presence of an instrument
    Public Sub modSerialport_SendResetCommand()
        modSerialport_SendLine("") ' for a possible input of the previous data
        modSerialport_SendLine("P0")
        modSerialport_SendLine("FN")
        ' SendLine appends NewLine, so this sends two line endings.
        modSerialport_SendLine(vbNewLine)
        delay_ms(500)
        ' Answers to the reset lines are discarded after the 500 ms pause.
        modSerialport_ReadAllBytes()
    End Sub

    '########################################################################
    ' requests the identification lines (BID) of the instrument
    Public Function modSerialport_GetBID() As String()
        ' An empty line, a 200 ms pause and draining clear any partial input before the request.
        modSerialport_SendLine("")
        delay_ms(200)
        modSerialport_ReadAllBytes()

        Dim answer As String = String.Empty
        ' Waits up to 4000 ms or until four CRLF-terminated lines arrived; ACK and NACK characters
        ' are removed and the rest split into non-empty lines, otherwise an empty array is
        ' returned.
        If modSerialport_SendReceiveCommand(vbNewLine & "BID", answer, 4000, 4) Then
            answer = modTools_RemoveChars(answer, ACK & NACK)
            If answer.Length > 0 Then
                Return answer.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
            End If
        End If
        Return New String() {}
    End Function

    '########################################################################
    ' read a register
    Public Function modSerialport_GetRegister(ByVal reg As String, ByRef isLittleEndian As Boolean, Optional ByVal timeout_ms As Integer = 1000) As Double
        ' After the reset, the register name goes out as its own line and P0 is the command whose
        ' single reply line is decoded; NaN means nothing arrived.
        modSerialport_SendResetCommand()
        Dim answer As String = String.Empty
        modSerialport_SendLine(reg)
        If modSerialport_SendReceiveCommand("P0", answer, timeout_ms, 1) Then
            Return modTools_ExtFloatToDouble(answer, isLittleEndian)
        End If
        Return Double.NaN

    End Function

    ''' <summary>
    ''' Probes one port name with its own SerialPort, separate from the module's shared port, so
    ''' each probe can run on its own thread.
    ''' </summary>
    Private Class InterfaceAutoSetup
        Private sp As System.IO.Ports.SerialPort
        Private deviceFound As Boolean
        Private myThread As System.Threading.Thread = Nothing
        Private startTime As Integer

        Public ReadOnly Property portSettings As TInterfaceSetting
            Get
                ' Meant to be read after the probe: the search stops on success, so sp then still
                ' holds the settings that got an answer.
                Return TInterfaceSetting.CopyFromSerialport(sp)
            End Get
        End Property

        Public ReadOnly Property isConnected As Boolean
            Get
                Return deviceFound And (Not sp Is Nothing)
            End Get
        End Property

        Public Property runOnThread As System.Threading.Thread
            Get
                Return myThread
            End Get
            Set(value As System.Threading.Thread)
                myThread = value
            End Set
        End Property
        Public Sub New(ByVal portname As String)
            ' If the port object cannot be created, sp stays Nothing; isDeviceConnected then
            ' returns at once and isConnected stays False.
            Try
                deviceFound = False
                sp = New System.IO.Ports.SerialPort(portname)
            Catch ex As Exception
            End Try
        End Sub

        Public Sub isDeviceConnected()
            Dim setup As TInterfaceSetting
            Dim limit As Integer = 0
            Dim baud As String
            Dim parity As String
            Dim settings As String
            Dim answer As String

            If sp Is Nothing Then Exit Sub
            setup = New TInterfaceSetting

            If sp.IsOpen Then sp.Close()
            sp.NewLine = PORT_NEWLINE_STRING
            sp.WriteTimeout = PORT_WRITETIMEOUT
            startTime = GetTickCount()
            ' Combinations are tried in the order of AUTOSETTING_BAUDRATES, then
            ' AUTOSETTING_SETTINGS, so earlier entries win.
            For Each baud In AUTOSETTING_BAUDRATES
                ' The wait is 160000 divided by the baud rate tried, so 9600 gives CInt(16.67) =
                ' 17 ms.
                limit = CInt(160000 / CInt(baud))
                sp.ReadTimeout = limit + 500 ' 1, 1st as tolerance
                For Each parity In AUTOSETTING_SETTINGS
                    Try
                        ' For COM3 at 9600 with the first entry this gives
                        ' "COM3,9600,7,Even,One,None".
                        settings = String.Format("{0},{1},{2}", sp.PortName, baud, parity)
                        setup = TInterfaceSetting.AssignFromString(settings)
                        setup.AssignToSerialport(sp)
                        sp.Open()
                        delay_ms(100)
                        sp.WriteLine(vbNewLine) ' may there are data in the input
                        delay_ms(100)
                        ' Whatever the wake-up line provoked is discarded so ReadLine sees only
                        ' the reply to STATE.
                        sp.DiscardInBuffer()
                        sp.DiscardOutBuffer()
                        sp.WriteLine("STATE")
                        delay_ms(limit)
                        ' ReadLine waits up to ReadTimeout; a timeout lands in the empty Catch and
                        ' that combination counts as failed.
                        answer = sp.ReadLine()
                        If answer.Length > 0 Then
                            ' Success needs the reply to begin with "STATE " including the space.
                            deviceFound = Strings.Left(answer, 6).Equals("STATE ")
                        End If
                    Catch ex As Exception
                    Finally
                        ' Each attempt closes the port, so the next combination starts from a
                        ' closed port.
                        sp.Close()
                    End Try

                    If deviceFound Then Exit For
                    If cancelCurrentAction Then Exit For
                Next
                If deviceFound Then Exit For
            Next
        End Sub
    End Class

    ' investigates for a present pelbelia device on any available comport
    Private AUTOSETTING_BAUDRATES As String() = New String() {"9600", "19200", "600", "4800", "2400", "1200", "38400", "57600"}
    ''' <summary>
    ''' Each entry supplies data bits, parity, stop bits and handshake, appended after the port name
    ''' and baud rate to form the setting string.
    ''' </summary>
    Private AUTOSETTING_SETTINGS As String() = New String() {"7,Even,One,None", "8,None,One,None", "7,Odd,One,None", "7,None,Two,None"}

    Public Function modTool_AutoSetupInterface() As TInterfaceSetting()
        Dim devices As New List(Of InterfaceAutoSetup)
        ' The shared port is closed first so its port is free for the probes.
        modSerialport_ClosePort()

        ' Create every possible setup
        Dim possibleDevice As InterfaceAutoSetup
        Dim limit As Integer = 30000

        ' creates threads for the tests
        For Each portname As String In System.IO.Ports.SerialPort.GetPortNames
            possibleDevice = New InterfaceAutoSetup(portname)
            ' Each probe runs isDeviceConnected on a thread named after its port; all threads
            ' start before any waiting begins.
            possibleDevice.runOnThread = New System.Threading.Thread(AddressOf possibleDevice.isDeviceConnected)
            possibleDevice.runOnThread.Name = portname
            devices.Add(possibleDevice)
            possibleDevice.runOnThread.Start()
        Next

        ' Wait until threads are ready
        Dim result() As TInterfaceSetting = {}
        For Each possibleDevice In devices
            ' Each probe is waited on in turn for up to 30000 ticks from the start of its own
            ' wait, so later probes have had longer to run.
            Dim timeout As Integer = GetTickCount() + limit
            While (possibleDevice.runOnThread.IsAlive) And (GetTickCount() < timeout)
                delay_ms(10)
            End While
            ' A probe still running after its wait counts only if it has already found a device.
            If possibleDevice.isConnected Then
                ' The array grows by one for each found device, keeping the order of the port
                ' names.
                ReDim Preserve result(result.Length)
                result(result.Length - 1) = possibleDevice.portSettings()
            End If
        Next
        Return result
    End Function

End Module
