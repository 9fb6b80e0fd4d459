' Flashes firmware over a serial port into a main V850 controller or into a 78K0 extension module
' (draftshield, slide-in, heating unit) by driving their bootloader protocol. Each entry routine
' follows the same order: put the device into download mode with text commands, store port
' settings, wake the bootloader with zero bytes and reset frames, set frequency (and, for V850,
' baud rate), erase, announce the address range, then stream 256-byte blocks. Every protocol step
' runs only while the previous one returned STATUS_ACK, so the first failing status carries
' through to the Finally block. That block restores and closes the port and reports the result.
' The shared cancelCurrentAction flag is polled between steps.
Imports System.IO
Imports System.IO.Ports
Imports Elbelia.Tools
Imports Elbelia.Tools.InterfaceForm
Imports LukeSw.Windows.Forms

Module modDownload_V850_78K

    ''' <summary>
    ''' Number appended to the PIDOWNLOAD text command when switching a draftshield into download
    ''' mode. HEATINGUNIT_UPDATE has the same value, so both modules get the same command.
    ''' </summary>
    Public Const DRAFTSHIELD_UPDATE As Integer = 1
    Public Const HEATINGUNIT_UPDATE As Integer = 1
    Public Const SLIDEIN_UPDATE As Integer = 2

    ''' <summary>
    ''' Built by Init_V850_ErrorMessages from errMsg; stays Nothing until that routine has run.
    ''' </summary>
    Public errorMessage As Dictionary(Of TStatus_V850_78K, String)

#Region "Downloadresult 78K0 / V910"
    ''' <summary>
    ''' Status bytes as returned in the first data byte of a bootloader status frame, plus
    ''' STATUS_UNKOWNERROR, which ReceiveStatus also uses when no valid frame arrives. STATUS_VE and
    ''' STATUS_PE share &amp;HF, so ToString on that value yields only one of the two names. Bytes
    ''' without a member (for example &amp;H1 or &amp;H10) print as plain numbers.
    ''' </summary>
    Enum TStatus_V850_78K As Byte
        STATUS_TOE = &H0
        STATUS_CNE = &H4
        STATUS_PMEAs = &H5
        STATUS_ACK = &H6
        STATUS_CSE = &H7
        STATUS_WE1 = &H8
        STATUS_WE2 = &H9
        STATUS_WE3 = &HA
        STATUS_EE1 = &HB
        STATUS_EE2 = &HC
        STATUS_EE3 = &HD
        STATUS_EE4 = &H11
        STATUS_DCVE = &H12
        STATUS_CE = &H13
        STATUS_ECCE = &HE
        STATUS_VE = &HF
        STATUS_PE = &HF
        STATUS_NACK = &H15
        STATUS_SE = &H16
        STATUS_UNKOWNERROR = &HFE
        STATUS_BUSY = &HFF
    End Enum
    ''' <summary>
    ''' Display names indexed by the numeric TExtention value for the user prompts; index 0 is
    ''' empty.
    ''' </summary>
    Private Extention_Text() As String = {"", "Draftshield", "Slide In Modul", "Heating Unit"}

#End Region

#Region "Error Messages V Serie"
    'STATUS_TOE=     &H00  'Timeout error
    'STATUS_CNE=	    &H04  'Command Number Error
    'STATUS_PMEAs=   &H05  'Parameteer Error
    'STATUS_ACK=     &H06  'Acknowledge
    'STATUS_CSE=     &H07  'Checksum Error
    'STATUS_WE1=     &H08  'Write Error WWV1
    'STATUS_WE2=     &H09  'Write Error WWV2
    'STATUS_WE3=     &H0A  'Write Error WWV3 
    'STATUS_EE1=     &H0B  'Erase Error ewv1
    'STATUS_EE2=     &H0C  'Erase Error ewv2
    'STATUS_EE3=     &H0D  'Errase Error ewv3
    'STATUS_EE4=     &H11  'Erase Error ewv4
    'STATUS_DCVE=    &H12  'Depletion check verify error
    'STATUS_CE=      &H13  'Compaction Search Error
    'STATUS_ECCE=    &H0E  'ECC Error
    'STATUS_VE=      &H0F  'Verify Error
    'STATUS_PE=      &H0F  'Write Error
    'STATUS_NACK=    &H15  'Negativ acknowledge
    'STATUS_SE=      &H16  'Sequencer Error
    'STATUS_UNKOWNERROR= &HFE
    'STATUS_BUSY=    &HFF  'Processor busy

    Public errMsg() As KeyValuePair(Of TStatus_V850_78K, String) = _
    {
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&H0, TStatus_V850_78K), "TimeOut Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&H4, TStatus_V850_78K), "Command Number Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&H5, TStatus_V850_78K), "Parameter Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&H6, TStatus_V850_78K), "Acknowledg empfangen -> ok."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&H7, TStatus_V850_78K), "Checksummen Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&H8, TStatus_V850_78K), "Write(WWV1) Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&H9, TStatus_V850_78K), "Write(WWV2) Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&HA, TStatus_V850_78K), "Write(WWV3) Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&HB, TStatus_V850_78K), "Erase(EWV1) Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&HC, TStatus_V850_78K), "Erase(EWV2) Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&HD, TStatus_V850_78K), "Erase(EWV3) Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&H11, TStatus_V850_78K), "Erase(EWV4) Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&H12, TStatus_V850_78K), "Depletion Check Verify Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&H13, TStatus_V850_78K), "Compaction Search Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&HE, TStatus_V850_78K), "ECC Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&HF, TStatus_V850_78K), "Verify Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&H15, TStatus_V850_78K), "negative Acknowledg."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&H16, TStatus_V850_78K), "Sequencer Error."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&HFE, TStatus_V850_78K), "No answer from Device."),
     New KeyValuePair(Of TStatus_V850_78K, String)(CType(&HFF, TStatus_V850_78K), "Procesor Busy.")
     }
#End Region

    ''' <summary>
    ''' Serial rate that modDownload_V850_SetBaudrate maps to baud code 8.
    ''' </summary>
    Public Const V850_BAUDRATE As Integer = 153600
    Public Const V850_FREQUENCY As Integer = 5000
    ''' <summary>
    ''' Size of each data block sent while programming, and the modulus for every checksum. A
    ''' command frame's length byte must also stay below it.
    ''' </summary>
    Private Const BLOCKSIZE As Integer = 256

#Region "Commands und Symbols"
    ''' <summary>
    ''' Frame delimiters: command frames start with SOH, status and data frames with STX; ETX closes
    ''' the final frame and ETB closes non-final data blocks. The senders write the same values as
    ''' numeric literals.
    ''' </summary>
    Public Const SYM_SOH As Char = Chr(&H1)
    Public Const SYM_STX As Char = Chr(&H2)
    Public Const SYM_ETB As Char = Chr(&H17)
    Public Const SYM_ETX As Char = Chr(&H3)

    ''' <summary>
    ''' Command codes placed in the command byte of a frame built by
    ''' modDownload_V850_78K_SendCommand.
    ''' </summary>
    Public Const CMD_RESET As Byte = &H0
    Public Const CMD_CHIP_ERASE As Byte = &H20
    Public Const CMD_BLOCK_ERASE As Byte = &H22
    Public Const CMD_PROGRAM As Byte = &H40
    Public Const CMD_VERIFY As Byte = &H13
    Public Const CMD_BLOCK_BLANK As Byte = &H32
    Public Const CMD_READ As Byte = &H50
    Public Const CMD_FREQ_SET As Byte = &H90
    Public Const CMD_BAUDRATE_SET As Byte = &H9A
    Public Const CMD_SECURITY As Byte = &HA0
#End Region


    ''' <summary>
    ''' Flashes a V850 main controller. Unlike modDownload_Download78K, every failure is rethrown to
    ''' the caller after the port is restored and closed, and the form is told the outcome through
    ''' Download_FinishedTask.
    ''' </summary>
    Public Sub modDownload_DownloadV850(ByVal binary As BinaryFile)
        Dim errormsg As String = String.Empty
        ' Without an open port nothing can be sent, so this fails at once rather than going
        ' through the Finally cleanup.
        If Not modSerialport_OpenPort(False) Then
            Throw New Exception("Could not open Interface " & sp.PortName)
        End If

        ' Starts as STATUS_UNKOWNERROR so that, if an exception hits before any reply, the Finally
        ' block still sees a non-ACK status.
        Dim status As TStatus_V850_78K = TStatus_V850_78K.STATUS_UNKOWNERROR
        ' Target rate handed to modDownload_V850_SetBaudrate. It must be one of that routine's
        ' listed rates, or the step returns STATUS_TOE without sending anything.
        Dim baudrate As Integer = 38400
        Try
            modDownload_V850_SetDeviceToDownloadMode()
            ' Must run before the first bootloader frame, because the Finally block later restores
            ' whatever was stored here.
            modDownload_StoreResetPortDefault()

            'using this 4914,+1000+1 frequency ID:9262 
            'the originally bought ones don't have freq calibration part in firmware.
            modDownload_V850_78K_SendInitCommand(3)
            ' ReceiveStatus returns STATUS_UNKOWNERROR only when no valid status frame came back,
            ' so the next branch handles a silent bootloader, not a device that answered with an
            ' error code.
            status = modDownload_V850_78K_SendResetCommand(3, 3) '3 times wait 3s

            ' The port is closed while the user power-cycles the device. Afterwards it is reopened
            ' and the init/reset sequence is repeated with five attempts instead of three.
            If status = TStatus_V850_78K.STATUS_UNKOWNERROR Then
                modSerialport_ClosePort()
                Dim answer As DialogResult = VDialog.Show(frmUniversalDownload, _
                                                        "For first time programming..." & vbCrLf & _
                                                        "1. Disconnect and reconnect the power plug of the device." & vbCrLf & _
                                                        "2. Wait 4s, then press Yes." & vbCrLf,
                                                        "4s Trick", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If answer = Windows.Forms.DialogResult.Yes Then
                    modSerialport_OpenPort(False)
                    modDownload_V850_78K_SendInitCommand(3)
                    status = modDownload_V850_78K_SendResetCommand(5, 3)

                    If status <> TStatus_V850_78K.STATUS_ACK Then
                        Throw New Exception("2s Trick did not work.")
                    End If
                Else
                    ' Choosing No sets the shared cancel flag. The check below then throws, and
                    ' the Finally block logs a cancellation instead of showing an error.
                    cancelCurrentAction = True
                End If
            End If

            If cancelCurrentAction Then
                ' The message is empty; it only jumps to the Catch/Finally path. Because
                ' cancelCurrentAction is set, Finally logs the cancellation and rethrows nothing.
                Throw New Exception()
            End If

            ' The frequency string is sent digit by digit by
            ' modDownload_V850_78K_SendFrequencyCommand.
            If status = TStatus_V850_78K.STATUS_ACK Then
                'eintragen empfrequnzes in den devicen 4914 = Code für PreSlideinfreq-max, 9262 old Bricks
                status = modDownload_V850_78K_SendFrequencyCommand("4914") 'Code für Slideinfrequenz-Max
            End If

            If status = TStatus_V850_78K.STATUS_ACK Then
                status = modDownload_V850_SetBaudrate(baudrate) 'Source Target
            End If

            If cancelCurrentAction Then
                Throw New Exception()
            End If

            If status = TStatus_V850_78K.STATUS_ACK Then
                ' The chip erase may take long; its status wait is 60 s instead of the 3 s used
                ' for other commands.
                status = modDownload_V850_78K0_EraseDevice()
            End If

            If cancelCurrentAction Then
                Throw New Exception()
            End If

            Dim flashsize As Integer = 0
            If status = TStatus_V850_78K.STATUS_ACK Then
                ' Picks the end address from the file size and returns it through flashsize.
                ' modDownload_V850_78K_Program then uses it as the number of bytes to stream.
                status = modDownload_V850_SendProgCommand(binary.Filesize, flashsize)
            End If

            If status = TStatus_V850_78K.STATUS_ACK Then
                status = modDownload_V850_78K_Program(binary, flashsize)
            End If

        Catch ex As Exception
            ' Set only here, so a non-empty errormsg in Finally means an exception occurred.
            errormsg = ("Download aborted with Messge: " & ex.Message)
            modLogging_WriteToLog(ex)
        Finally
            Dim interfaceoption As TInterfaceSetting
            ' interfaceoption is only a placeholder for the Restore call, which brings back the
            ' settings saved by modDownload_StoreResetPortDefault.
            modSerialport_ChangeSettings(interfaceoption, TPortChangeOptions.Restore)
            modSerialport_ClosePort()
            ' Order of checks: cancellation wins over an exception, an exception over a non-ACK
            ' status. Only an all-ACK run shows the power-cycle prompt.
            If cancelCurrentAction Then
                modLogging_WriteToLog("Download cancelled by user.", TraceEventType.Information)
            ElseIf Not String.Equals(errormsg, String.Empty) Then
                frmUniversalDownload.Download_FinishedTask("Donwlad failed.")
                ' Throwing from Finally passes the error to the caller after the port has already
                ' been closed.
                Throw New Exception(errormsg)
            ElseIf Not status = TStatus_V850_78K.STATUS_ACK Then
                frmUniversalDownload.Download_FinishedTask("Download failed.")
                ' status.ToString gives the enum name of the failing step's status, e.g.
                ' "STATUS_CSE" for a checksum error.
                Throw New Exception("Device abort with Message " & status.ToString)
            Else
                frmUniversalDownload.Download_FinishedTask("Download successful.")
                VDialog.Show(frmUniversalDownload, "Disconnect and reconnect the power plug. Then press ok.", _
                             "Download Successful", MessageBoxButtons.OK)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts an Download for the V850 or V910 until 84/0
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub modDownload_Download78K(ByVal modul As TExtention, ByVal binary As BinaryFile, Optional ByVal slideinFrequency As TSlideinFrequency = TSlideinFrequency.MHZ_10)

        ' Returns silently when the port cannot be opened. Unlike the V850 path, no message and no
        ' exception reach the caller.
        If Not modSerialport_OpenPort(False) Then
            Exit Sub
        End If

        ' Stays STATUS_TOE if the user answers No in modDownload_78K0_SetDeviceToDownloadMode.
        ' With no cancel flag set, Finally then reports "Device abort with Message: STATUS_TOE".
        Dim status As TStatus_V850_78K = TStatus_V850_78K.STATUS_TOE
        Try
            'Millisekunden zwischen reset-Commands
            If modDownload_78K0_SetDeviceToDownloadMode(modul) Then
                modDownload_StoreResetPortDefault()
                ' Shorter pauses than the V850 path: the init bytes are separated by 2 and each of
                ' the up to five reset attempts is preceded by 2.
                modDownload_V850_78K_SendInitCommand(2)
                status = modDownload_V850_78K_SendResetCommand(5, 2)
                If cancelCurrentAction Then
                    Throw New Exception
                End If
                If status = TStatus_V850_78K.STATUS_ACK Then
                    status = modDownload_78K0_SetFrequencyAndBaud(modul, slideinFrequency)
                End If
                If status = TStatus_V850_78K.STATUS_ACK Then
                    status = modDownload_V850_78K0_EraseDevice()
                End If
                If cancelCurrentAction Then
                    Throw New Exception
                End If
                Dim flashsize As Integer = 0
                If status = TStatus_V850_78K.STATUS_ACK Then
                    ' The 78K0 routine has a fixed range up to &H7FFF; files above that return
                    ' STATUS_PMEAs before anything is sent.
                    status = modDownload_78K0_SendProgCommand(binary.Filesize, flashsize)
                End If
                If status = TStatus_V850_78K.STATUS_ACK Then
                    status = modDownload_V850_78K_Program(binary, flashsize)
                End If
            End If


        Catch ex As Exception
            ' Errors are shown to the user here and not rethrown. Because status is then still
            ' non-ACK, Finally shows a second dialog with the status.
            VDialog.Show(frmUniversalDownload, "Download aborted with Messge: " & ex.Message, _
                                      "Download Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            modLogging_WriteToLog(ex)
        Finally
            Dim interfaceoption As TInterfaceSetting
            modSerialport_ChangeSettings(interfaceoption, TPortChangeOptions.Restore)
            modSerialport_ClosePort()
            If cancelCurrentAction Then
                modLogging_WriteToLog("Download cancelled by user.", TraceEventType.Information)
            ElseIf status <> TStatus_V850_78K.STATUS_ACK Then
                VDialog.Show(frmUniversalDownload, "Device abort with Message: " & status.ToString, _
                                       "Download Error.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Extention_Text is indexed with the numeric value of modul, so the prompt names
                ' the module whose jumper was set earlier.
                VDialog.Show(frmUniversalDownload, "1. Disconnect the power plug." & vbCrLf & "2. Remove the jumper from the " & _
                                        Extention_Text(modul) & "." & vbCrLf & "3. Reconnect the power plug.", _
                                        "Download Sucessful", MessageBoxButtons.OK)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds errorMessage afresh on every call, so repeated calls do not hit duplicate keys.
    ''' errMsg lists &amp;HF only once, which keeps Dictionary.Add from throwing for the shared
    ''' VE/PE value.
    ''' </summary>
    Public Sub Init_V850_ErrorMessages()
        errorMessage = New Dictionary(Of TStatus_V850_78K, String)
        For Each msg As KeyValuePair(Of TStatus_V850_78K, String) In errMsg
            errorMessage.Add(msg.Key, msg.Value)
        Next
    End Sub

#Region "Generel Downloadfunctions for 84/0"
    ''' <summary>
    ''' Sets the Device into the Download Mode regarding of the Extention Typ.
    ''' </summary>
    ''' <remarks>Set the Jumper on the Extention need about 1min probe. </remarks>
    Private Sub modDownload_V850_SetDeviceToDownloadMode()
        ' An empty line, then WEEPW, each followed by 200 ms, before the DOWNLOAD request is sent.
        modSerialport_SendLine("")
        delay_ms(200)
        modSerialport_SendLine("WEEPW")
        delay_ms(200)
        Dim answer As String = String.Empty
        ' Waits 1000 ms for one reply line. A reply containing DNOK aborts the download. A missing
        ' reply or any other text lets the routine continue.
        If modSerialport_SendReceiveCommand("DOWNLOAD", answer, 1000, 1) Then
            If answer.Contains("DNOK") Then
                Throw New Exception("Approved devices can only be updated by pressing the calibratin switch.")
            End If
        End If
        ' Gives the device time to restart into its bootloader before the caller sends the init
        ' bytes.
        delay_ms(3000)
    End Sub

    ''' <summary>
    ''' Sends the module-specific download command, then closes the port while the user sets the
    ''' jumper and power-cycles. The port is reopened in either case. Only a Yes answer returns
    ''' True, which lets the caller go on.
    ''' </summary>
    Private Function modDownload_78K0_SetDeviceToDownloadMode(ByVal modul As TExtention) As Boolean
        modSerialport_SendLine("")
        delay_ms(200)
        modSerialport_SendLine(TDeviceCmd.WEEPW.ToString)
        delay_ms(200)
        modSerialport_SendLine(modDownload_78K0_GetDeviceDownloadCode(modul))
        delay_ms(1000)
        modSerialport_ClosePort()
        Dim answer As DialogResult = VDialog.Show("1. Disconnect the power plug of the device." & vbCrLf & _
                        "2. Set the Jumper on the " & Extention_Text(modul) & "." & vbCrLf & _
                        "3.Then reconnect power plug of the device." & vbCrLf & _
                        "4.Wait until the hourglass appears in the device,then press yes.", _
                        "Donwload Message", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        modSerialport_OpenPort(False)
        If answer = Windows.Forms.DialogResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Provides the Downloadcommand for the gives Extention
    ''' </summary>
    ''' <param name="modul">Extention to download for</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function modDownload_78K0_GetDeviceDownloadCode(ByVal modul As TExtention) As String
        ' Slide-in gets code 2; draftshield and every other module, heating unit included, get
        ' code 1, e.g. "PIDOWNLOAD 1".
        Select Case modul
            Case TExtention.DRAFTSHIELD
                Return TDeviceCmd.PIDOWNLOAD.ToString & " " & DRAFTSHIELD_UPDATE
            Case TExtention.SLIDEIN
                Return TDeviceCmd.PIDOWNLOAD.ToString & " " & SLIDEIN_UPDATE
            Case Else
                Return TDeviceCmd.PIDOWNLOAD.ToString & " " & DRAFTSHIELD_UPDATE
        End Select
    End Function

    ''' <summary>
    ''' Set the Frequency of the Mikroprocessor and change the baudrate for fast download 
    ''' </summary>
    ''' <param name="modul"></param>
    ''' <param name="slideinFrequency"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function modDownload_78K0_SetFrequencyAndBaud(ByVal modul As TExtention, ByVal slideinFrequency As TSlideinFrequency) As TStatus_V850_78K
        Dim data As String = String.Empty

        ' Both this call and the one below send the same digit string. Only the second reply is
        ' returned, and the first reply is not checked.
        modDownload_V850_78K_SendFrequencyCommand(modDownload_78K0_GetTargetFrequency(modul, slideinFrequency))
        baudrate = 115200

        Dim status As TStatus_V850_78K = modDownload_V850_78K_SendFrequencyCommand(modDownload_78K0_GetTargetFrequency(modul, slideinFrequency))
        Return status
    End Function

    ''' <summary>
    ''' Suplly the Frequency of the corressponding Extention
    ''' </summary>
    ''' <param name="modul"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function modDownload_78K0_GetTargetFrequency(ByVal modul As TExtention, ByVal slideinFrequency As TSlideinFrequency) As String
        ' Returns the digit string for modDownload_V850_78K_SendFrequencyCommand. A module not
        ' listed throws, which the download routine's Catch reports as a download error.
        Select Case modul
            Case TExtention.DRAFTSHIELD
                Return "2005"
            Case TExtention.SLIDEIN
                ''<remarks>Quarze module via frequency count. 2005 = 20 MHz. 1MHz divisor added</remarks>
                If slideinFrequency = TSlideinFrequency.MHZ_20 Then
                    Return "2005"
                Else
                    Return "1005"
                End If

            Case TExtention.HEATINGUNIT
                Return "1005"
            Case Else
                Throw New Exception("Not a Extentiontyp for Softwaredonwload.")
        End Select
    End Function


    ''' <summary>
    ''' Sends a Reset command to the Device and wait for Ack
    ''' </summary>
    ''' <param name="anz">number of retries</param>
    ''' <param name="ms">time in ms to wait for the next try</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function modDownload_V850_78K_SendResetCommand(ByVal anz As Integer, ByVal ms As Integer) As TStatus_V850_78K
        ' Returns the status of the last attempt. Stops early on the first ACK. With anz of zero
        ' or less, nothing is sent and STATUS_TOE is returned.
        Dim status As TStatus_V850_78K = TStatus_V850_78K.STATUS_TOE
        Dim answer As String = String.Empty
        While anz > 0
            ' ms is passed to delay_ms before each attempt. Each attempt then waits up to 3 s for
            ' the reply inside ReceiveStatus.
            delay_ms(ms)
            modDownload_V850_78K_SendCommand(CMD_RESET, String.Empty)
            ' A reset frame with no data is 01 01 00 FF 03: SOH, length 1, command 0, checksum FF,
            ' ETX.
            status = modDownload_V850_78K_ReceiveStatus(3, answer)
            If status = TStatus_V850_78K.STATUS_ACK Then
                Exit While
            End If
            anz -= 1
        End While
        Return status
    End Function

    ''' <summary>
    ''' Sends initialCommand to get into mikroprocessorcommunication
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub modDownload_V850_78K_SendInitCommand(ByVal ms As Integer)
        ' Two single zero bytes with a pause between them. No reply is read; the reset command
        ' that follows checks whether the bootloader responds.
        Dim zeroByte(0) As Byte
        zeroByte(0) = 0
        modSerialport_Write(zeroByte)
        delay_ms(ms)
        modSerialport_Write(zeroByte)
    End Sub

    ''' <summary>
    ''' Sends the value for freq. of the micro (25% crystal) 
    ''' </summary>
    ''' <param name="frequency">frequenc muss start with 0 => </param>
    ''' <remarks></remarks>
    Private Function modDownload_V850_78K_SendFrequencyCommand(ByVal frequency As String) As TStatus_V850_78K
        Dim status As TStatus_V850_78K = TStatus_V850_78K.STATUS_UNKOWNERROR
        Dim answer As String = String.Empty
        ' Each character becomes one byte holding its digit value via Val, so "2005" is sent as
        ' the four data bytes 2, 0, 0, 5.
        Dim anz As Integer = frequency.Length
        Dim data(anz - 1) As Byte
        For i As Integer = 0 To anz - 1
            data(i) = Val(frequency(i))
        Next
        modDownload_V850_78K_SendCommand(CMD_FREQ_SET, data)
        status = modDownload_V850_78K_ReceiveStatus(3, answer)

        Return status
    End Function

    ''' <summary>
    ''' Set the baudrate of the target 
    ''' </summary>
    ''' <param name="baudrate">baudrate in real speed (9600)</param>
    ''' <remarks></remarks>
    Private Function modDownload_V850_SetBaudrate(ByVal baudrate As Integer) As TStatus_V850_78K
        Dim status As TStatus_V850_78K = TStatus_V850_78K.STATUS_TOE
        Dim answer As String = String.Empty
        Dim bR As String = String.Empty

        ' Translates the real rate into the bootloader's baud code. An unlisted rate leaves bR
        ' empty, skips sending and returns the initial STATUS_TOE.
        Select Case baudrate
            Case 9600
                bR = Chr(&H3)
            Case 19200
                bR = Chr(&H4)
            Case 31250
                bR = Chr(&H5)
            Case 38400
                bR = Chr(&H6)
            Case 76800
                bR = Chr(&H7)
            Case V850_BAUDRATE
                bR = Chr(&H8)
        End Select
        If Not String.Equals(bR, String.Empty) Then
            ' No status is read for the baud-rate command itself. The local port switches to the
            ' new rate right away, and the reset command that follows confirms that both sides now
            ' talk at that rate.
            modDownload_V850_78K_SendCommand(CMD_BAUDRATE_SET, bR)
            modSerialport.baudrate = baudrate
            status = modDownload_V850_78K_SendResetCommand(5, 3) '5 times wait 3s
        End If
        Return status
    End Function

    ''' <summary>
    ''' Set the Programcommando for the Bootloader.
    ''' </summary>
    ''' <param name="filesize">Length of the binary file to download</param>
    ''' <param name="flashsize">Available space in the mikroprocessor</param>
    Private Function modDownload_V850_SendProgCommand(ByVal filesize As Integer, ByRef flashsize As Integer) As TStatus_V850_78K

        Dim high, state As String
        Dim memlost, answer As String
        memlost = String.Empty
        state = String.Empty
        ' Files up to &H3FFFF use end address &H3FFFF. Larger files round up to the end of their
        ' 64 KB segment: a file of &H52000 bytes gives flashsize &H5FFFF and state byte &H05.
        ' Files from &H9FFFF on are refused with flashsize -1.
        If filesize <= &H3FFFF Then
            flashsize = &H3FFFF
            state = Chr(&H3)
        ElseIf filesize < &H9FFFF Then
            flashsize = (filesize And &HFF0000) Or &HFFFF
            state = ChrW((filesize And &HFF0000) >> 16)
        Else
            flashsize = -1
            Return TStatus_V850_78K.STATUS_PMEAs
        End If
        ' The six data bytes are a start address 00 00 00 followed by an end address state, FF,
        ' FF, high byte first, which always equals flashsize.
        memlost = ChrW(0) & ChrW(0) & ChrW(0)
        high = ChrW(255) & ChrW(255)

        modDownload_V850_78K_SendCommand(CMD_PROGRAM, memlost & state & high)
        answer = String.Empty
        Return modDownload_V850_78K_ReceiveStatus(3, answer)
    End Function

    ''' <summary>
    ''' erase the flash of the mikroprocessor.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function modDownload_V850_78K0_EraseDevice() As TStatus_V850_78K
        Dim answer As String = String.Empty
        frmUniversalDownload.Download_SetStatusLine("Erase Device...", True)
        modDownload_V850_78K_SendCommand(CMD_CHIP_ERASE, "")
        Return modDownload_V850_78K_ReceiveStatus(60, answer)
    End Function

    ''' <summary>
    ''' Set the Programcommando for the Bootloader / 78/0 Assembly
    ''' </summary>
    ''' <param name="filesize">Length of the binary file to download</param>
    ''' <param name="flashsize">Available space in the mikroprocessor</param>
    ''' <remarks> Bewirkt das löschen des Devices </remarks>
    Private Function modDownload_78K0_SendProgCommand(ByVal filesize As Integer, ByRef flashsize As Integer) As TStatus_V850_78K
        ' Accepts files of at most &H7FFF bytes. Larger ones set flashsize to -1 and return
        ' STATUS_PMEAs without sending anything.
        If filesize > &H7FFF Then
            flashsize = -1
            Return TStatus_V850_78K.STATUS_PMEAs
        End If

        Dim answer As String
        Dim high, memlost As String
        memlost = ChrW(0) & ChrW(0) & ChrW(0)
        ' Start address 00 00 00 and end address 00 7F FF, matching the flashsize of &H7FFF set
        ' below.
        high = ChrW(0) & ChrW(&H7F) & ChrW(255)
        flashsize = &H7FFF
        modDownload_V850_78K_SendCommand(CMD_PROGRAM, memlost & high)
        answer = String.Empty
        Return modDownload_V850_78K_ReceiveStatus(3, answer)
    End Function

    ''' <summary>
    ''' loading the new firmware to flash
    ''' </summary>
    ''' <param name="binary">reader to the firmwaretoload</param>
    ''' <param name="flashsize">Flashsize in the Device</param>
    ''' <remarks>Sendinf packages with 256byte + ACK</remarks>
    Private Function modDownload_V850_78K_Program(ByVal binary As BinaryFile, ByVal flashsize As Integer) As TStatus_V850_78K
        Dim status As TStatus_V850_78K
        Dim reader As BinaryReader = Nothing
        Dim readBytes As Long = 0
        Dim filesize As Integer = 0
        Dim answer As String = String.Empty
        Dim startTick As Integer
        status = TStatus_V850_78K.STATUS_UNKOWNERROR
        Try
            ' Any open failure, and a file not smaller than flashsize, end in the same
            ' STATUS_PMEAs return. The reader is closed first if it was created.
            reader = New BinaryReader(New FileStream(binary.FullFilename, FileMode.Open, FileAccess.Read))
            filesize = reader.BaseStream.Length
            If filesize >= flashsize Then
                Throw New Exception
            End If
        Catch
            If reader IsNot Nothing Then reader.Close()
            Return TStatus_V850_78K.STATUS_PMEAs
        End Try

        startTick = modTools.GetTickCount
        'Perform rest of download
        frmUniversalDownload.Download_SetByteStatus(String.Format("0/{0} Byte", flashsize), True)
        ' The maximum is flashsize + 1, the byte count of the whole range from address 0 to
        ' flashsize inclusive.
        frmUniversalDownload.Download_InitProgressbar(flashsize + 1, 1, ProgressBarStyle.Continuous)
        frmUniversalDownload.Download_SetStatusLine("Downloading...", True)

        ' Sends whole 256-byte blocks until the full range is covered, not just the file. With
        ' flashsize &H7FFF that is 128 blocks, 32768 bytes. With &H3FFFF it is 1024 blocks.
        While readBytes < flashsize
            Dim data(BLOCKSIZE - 1) As Byte
            If readBytes < filesize Then
                'if only half page has to packed => fill upper part with 0xFF
                If filesize - reader.BaseStream.Position >= BLOCKSIZE Then
                    ' A full block is read when at least 256 file bytes remain.
                    data = reader.ReadBytes(BLOCKSIZE)
                Else
                    ' Copies the tail of the file and fills the rest of the block with &HFF. A
                    ' 1000-byte file gives three full blocks and then 232 file bytes plus 24 fill
                    ' bytes.
                    Dim lastpackslength As Integer = filesize - reader.BaseStream.Position
                    Array.ConstrainedCopy(reader.ReadBytes(lastpackslength), 0, data, 0, lastpackslength)
                    For io As Integer = lastpackslength To &HFF
                        data(io) = &HFF
                    Next
                End If
            Else
                'array has to fill full with 0xFF
                For g As Integer = 0 To data.Length - 1
                    data(g) = &HFF
                Next
            End If
            readBytes += data.Length
            ' The block that brings readBytes to or past flashsize is sent with ETX instead of
            ' ETB, marking it as the last one.
            status = modDownload_V850_78K_SendData(data, readBytes >= flashsize)
            If status <> TStatus_V850_78K.STATUS_ACK Then
                Exit While
            End If
            'Perform rest of download
            frmUniversalDownload.Download_SetTimeRemain((flashsize - readBytes) * ((modTools.GetTickCount - startTick) / 1000) / readBytes, True)
            frmUniversalDownload.Download_SetByteStatus(String.Format("{0}/{1} Byte", readBytes, flashsize + 1), True)
            frmUniversalDownload.Download_ProgressBar_SetProgress(readBytes)

            If cancelCurrentAction Then
                reader.Close()
                ' Returns the function's default value, zero (STATUS_TOE). The callers check
                ' cancelCurrentAction before looking at the status.
                Exit Function
            End If
        End While
        reader.Close()
        frmUniversalDownload.Download_SetStatusLine("Download Finished", True)
        Return status
    End Function

#End Region

    ''' <summary>
    ''' Generall standard downloadsettings, which should be done after a reset of the bootloder
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub modDownload_StoreResetPortDefault()
        ' Saves 9600 baud, 8 data bits, no parity, one stop bit and no handshake with the Store
        ' option. The Finally blocks of both download routines restore this state with the Restore
        ' option.
        Dim newInterfaceSetting As New TInterfaceSetting(sp.PortName, 9600, 8, Parity.None, StopBits.One, Handshake.None)
        modSerialport_ChangeSettings(newInterfaceSetting, TPortChangeOptions.Store)
        ' A 1000 ms pause after the port change, before the first bootloader bytes go out.
        modTools.delay_ms(1000)
    End Sub

    ''' <summary>
    '''  create comand and send it over serialport to the bootloader
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub modDownload_V850_78K_SendCommand(ByVal cmd As Byte, ByVal data As String)
        ' Each character becomes one byte via AscW. An empty string passes Nothing on, which
        ' produces a command frame with no data.
        Dim tosend(data.Length) As Byte
        If Not String.Equals(data, String.Empty) Then
            For i As Integer = 0 To data.Length - 1
                tosend(i) = AscW(data(i))
            Next
        Else
            tosend = Nothing
        End If
        modDownload_V850_78K_SendCommand(cmd, tosend)
    End Sub

    ''' <summary>
    ''' send a command over serial port to the mikroprocessor
    ''' </summary>
    ''' <param name="cmd"></param>
    ''' <param name="data"></param>
    Private Sub modDownload_V850_78K_SendCommand(ByVal cmd As Byte, ByVal data() As Byte)
        ' Builds SOH, length, command, data, checksum, ETX. The length byte counts the command
        ' plus data bytes.
        Dim checksum As Byte = 0
        Dim data_checksum As Integer = 0
        Dim command_length As Integer = 1

        If data IsNot Nothing Then command_length += data.Length
        ' A frame with 256 or more command and data bytes is not written at all, so the following
        ' ReceiveStatus times out with STATUS_UNKOWNERROR.
        If command_length < BLOCKSIZE Then
            Dim tosend(command_length + 3) As Byte
            ' The checksum is the two's complement of length plus command plus data, modulo 256.
            data_checksum = -command_length - cmd
            tosend(0) = &H1
            tosend(1) = command_length
            tosend(2) = cmd
            'only if command has data
            If command_length > 1 Then
                For Each i As Byte In data
                    data_checksum = data_checksum - i
                Next
                System.Array.Copy(data, 0, tosend, 3, command_length - 1)
            End If
            ' VB Mod keeps the sign of the dividend, so the value lies in -255..0 and this maps it
            ' to the complement byte. For the reset frame, -1 Mod 256 is -1, giving 255 + 0 = FF.
            checksum = &HFF + ((data_checksum Mod BLOCKSIZE) + 1)
            tosend(command_length + 2) = checksum
            tosend(command_length + 3) = &H3
            modSerialport_Write(tosend)
        End If
    End Sub

    ''' <summary>
    ''' recieve the ack/nak for the command and data the mikroprocessor send
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function modDownload_V850_78K_ReceiveStatus(ByVal delay_s As Integer, ByRef answer As String) As TStatus_V850_78K
        Dim status As TStatus_V850_78K = TStatus_V850_78K.STATUS_UNKOWNERROR
        answer = String.Empty
        Dim checksum As Byte
        Dim data_checksum As Integer
        Dim anzahl As Integer

        ' Waits up to delay_s seconds for bytes up to an ETX. An empty reply, or one not framed by
        ' STX and ETX, returns STATUS_UNKOWNERROR.
        answer = modSerialport_ReadToETX(delay_s * 1000)
        anzahl = answer.Length
        ' Nothing for an Integer is zero, so this is the empty-reply test. It runs before
        ' answer(0) is indexed.
        If anzahl = Nothing Then
            Return status
        End If
        If Not (AscW(answer(0)) = &H2 And AscW(answer(anzahl - 1)) = &H3) Then
            Return status
        End If

        ' The frame must be STX, length, that many data bytes, checksum, ETX. An ACK frame 02 01
        ' 06 F9 03 has length byte 1 and total size 1 + 4 = 5.
        If anzahl = AscW(answer(1)) + 4 Then
            checksum = 0
            data_checksum = 0
            ' Sums the length byte and the data bytes, the same fields the sender covers.
            For i As Byte = 1 To anzahl - 3
                data_checksum = data_checksum - AscW(answer(i))
            Next
            ' A total that is a multiple of 256 gives checksum 0 (for example a one-byte busy
            ' status FF), not 256.
            checksum = (&HFF + ((data_checksum Mod BLOCKSIZE) + 1)) Mod BLOCKSIZE
            ' For the ACK frame, -(1 + 6) = -7 gives 255 - 6 = F9, which matches. Only then is the
            ' first data byte taken as the status; a bad checksum leaves STATUS_UNKOWNERROR.
            If checksum = AscW(answer(anzahl - 2)) Then
                status = AscW(answer(2))
            End If
        End If
        Return status
    End Function

    ''' <summary>
    ''' Send a data packaged to the mikroprocessor (with checksum)
    ''' </summary>
    ''' <param name="data"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function modDownload_V850_78K_SendData(ByVal data() As Byte, ByVal lastByte As Boolean) As TStatus_V850_78K
        Dim answer As String
        Dim checksum As Byte
        Dim data_checksum As Integer
        Dim data_bytes As Integer
        Dim tosend() As Byte
        Dim status As TStatus_V850_78K = TStatus_V850_78K.STATUS_TOE

        ' Returns STATUS_TOE without writing anything when there is no block.
        If data Is Nothing Then
            Return status
        End If
        checksum = 0
        data_checksum = 0
        ' The checksum covers the length and the data bytes. For a 256-byte block the length adds
        ' 256, which is zero modulo 256.
        data_checksum = -data.Length
        For Each i As Byte In data
            data_checksum = data_checksum - i
        Next
        data_checksum = data_checksum Mod BLOCKSIZE
        ' A zero remainder is handled on its own so the checksum stays 0 instead of becoming 256,
        ' which a Byte cannot hold.
        If data_checksum = 0 Then
            checksum = 0
        Else
            checksum = &HFF + (data_checksum + 1)
        End If
        data_bytes = data.Length
        ' The length byte cannot hold 256, so a full block is sent with a count of 0.
        If data_bytes >= BLOCKSIZE Then
            data_bytes = 0
        End If
        ' Frame layout: STX, count, data, checksum, then ETX for the last block or ETB otherwise.
        ' The array holds data.Length + 4 bytes.
        ReDim tosend(data.Length + 3)
        tosend(0) = &H2
        tosend(1) = data_bytes
        System.Array.ConstrainedCopy(data, 0, tosend, 2, data.Length)
        tosend(data.Length + 2) = checksum
        If lastByte Then
            tosend(data.Length + 3) = &H3
        Else
            'SYM_ETB
            tosend(data.Length + 3) = &H17
        End If
        answer = String.Empty
        ' Reads away whatever is still waiting on the port, so the status read below belongs to
        ' this block and not to an earlier reply.
        modSerialport_ReadAllBytes()
        modSerialport_Write(tosend)
        status = modDownload_V850_78K_ReceiveStatus(5, answer)

        ' On the last block, a non-ACK first reply gets one more 5 s wait for a second status
        ' frame. That second status is returned.
        If lastByte And Not status = TStatus_V850_78K.STATUS_ACK Then
            status = modDownload_V850_78K_ReceiveStatus(5, answer)
        End If
        Return status
    End Function

End Module
