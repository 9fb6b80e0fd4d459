Imports System.IO.Ports
Imports Elbelia.Tools.InterfaceForm
Imports LukeSw.Windows.Forms

Public Class rx630


    '********************************************************************
    '*** Members
    '********************************************************************

#Region "MEMBERS"

    Private Const OK As Byte = 1
    Private Const NG As Byte = 0

    ''' <summary>
    ''' The ACK checks in the commands compare against the literal &amp;H6, and the protection check
    ''' uses &amp;H16 and &amp;H26. Keep these constants and those literals in step.
    ''' </summary>
    Private Const RES_ACK_NORMAL As Byte = &H6S
    Private Const RES_ID_DISABLED As Byte = &H26S
    Private Const RES_ID_ENABLED As Byte = &H16S

    Private CMD_BitRateAdjustment_1st As Byte() = {0, 0, 0, 0, 0, 0, 0, _
                                                   0, 0, 0, 0, 0, 0, 0, _
                                                   0, 0, 0, 0, 0, 0, 0, _
                                                   0, 0, 0, 0, 0, 0, 0, _
                                                   0, 0}
    Private CMD_BitRateAdjustment_2nd As Byte() = {&H55S}
    Private CMD_EnquiryDevice As Byte() = {&H20S} 'Device enquiry -> 20h
    ''' <summary>
    ''' 10h, a length of 4, four device-code bytes filled in by cmd_DeviceSelect, and a checksum
    ''' slot.
    ''' </summary>
    Private CMD_SelectDevice As Byte() = {&H10S, &H4S, 0, 0, 0, 0, 0}
    ''' <summary>
    ''' The final EEh brings the sum to 100h, zero modulo 256.
    ''' </summary>
    Private CMD_SelectClockMode As Byte() = {&H11S, &H1S, &H0S, &HEES}
    ''' <summary>
    ''' Each frequency table is: command byte, a count of 7 following bytes, and a checksum that
    ''' brings the sum to 512, zero modulo 256. The _slow table is the one
    ''' cmd_SelectOperationFreq1st sends.
    ''' </summary>
    Private CMD_OperatingFreqSel_1st As Byte() = {63, 7, 58, &H98S, 4, &HB0S, 2, 8, 4, 38}
    Private CMD_OperatingFreqSel_1st_slow As Byte() = {63, 7, 2, 64, 4, &HB0S, 2, 8, 4, &HB6S}
    Private CMD_OperatingFreqSel_2nd As Byte() = {6}
    Private CMD_PEstatusTransition As Byte() = {&H40S}
    Private CMD_IDCodeCheck As Byte() = {&H60S, &H10S, 0, 0, 0, 0, 0, 0, 0, 0, _
                                         0, 0, 0, 0, 0, 0, 0, 0, 0}
    Private CMD_EraseSelection As Byte() = {&H48S}
    Private CMD_BlockErase As Byte() = {&H58S, 1, 0, 0}
    Private CMD_ProgramSelection As Byte() = {&H43S}
    ''' <summary>
    ''' Layout: 50h, a 4-byte big-endian address, 256 data bytes, then the checksum, 262 bytes in
    ''' all. The starting values are placeholders that are overwritten for every packet.
    ''' </summary>
    Private CMD_Program As Byte() = {&H50S, &HFFS, &HFFS, &HFFS, &H0S, 0, 1, 2, 3, 4, _
                                     5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, _
                                     19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, _
                                     35, 36, 37, 38, 39, 40, 41, 42, 43, 44, 45, 46, 47, 48, 49, 50, _
                                     51, 52, 53, 54, 55, 56, 57, 58, 59, 60, 61, 62, 63, 64, 65, 66, _
                                     67, 68, 69, 70, 71, 72, 73, 74, 75, 76, 77, 78, 79, 80, 81, 82, _
                                     83, 84, 85, 86, 87, 88, 89, 90, 91, 92, 93, 94, 95, 96, 97, 98, _
                                     99, 100, 101, 102, 103, 104, 105, 106, 107, 108, 109, 110, 111, 112, 113, 114, _
                                     115, 116, 117, 118, 119, 120, 121, 122, 123, 124, 125, 126, 127, 128, 129, 130, _
                                     131, 132, 133, 134, 135, 136, 137, 138, 139, 140, 141, 142, 143, 144, 145, 146, _
                                     147, 148, 149, 150, 151, 152, 153, 154, 155, 156, 157, 158, 159, 160, 161, 162, _
                                     163, 164, 165, 166, 167, 168, 169, 170, 171, 172, 173, 174, 175, 176, 177, 178, _
                                     179, 180, 181, 182, 183, 184, 185, 186, 187, 188, 189, 190, 191, 192, 193, 194, _
                                     195, 196, 197, 198, 199, 200, 201, 202, 203, 204, 205, 206, 207, 208, 209, 210, _
                                     211, 212, 213, 214, 215, 216, 217, 218, 219, 220, 221, 222, 223, 224, 225, 226, _
                                     227, 228, 229, 230, 231, 232, 233, 234, 235, 236, 237, 238, 239, 240, 241, 242, _
                                     243, 244, 245, 246, 247, 248, 249, 250, 251, 252, 253, 254, 255, &H33S}
    ''' <summary>
    ''' Same 50h command with address FF FF FF FF and no data. The total is 500h, so the last byte
    ''' is the zero-sum checksum.
    ''' </summary>
    Private CMD_ProgramTermination As Byte() = {&H50S, &HFFS, &HFFS, &HFFS, &HFFS, &HB4S}
    Private CMD_MemoryRead As Byte() = {&H52S, 9, 1, &HFFS, &HFAS, 0, 0, 0, 0, _
                                        1, 0, &HA6S}

#End Region


    '***************************************************************************
    '* SUBs and Functions DOWNLOAD
    '****************************************************************************

#Region "Download_RX_Software"

    Public Shared Function Download_RX_Software(binary As BinaryFile) As Boolean
        If modSerialport_OpenPort(False) = False Then
            Return False
        End If
        ' Captured before any change so the Finally block can restore the original port settings
        ' on every exit path, including the early Return False ones.
        Dim SliderStartSettings As TInterfaceSetting = modSerialport_GetSettings()

        Dim rx As New rx630()
        Try
            frmUniversalDownload.Download_SetStatusLine("Init Communication...", True)

            ' Switch into mode to send bit adjust
            modSerialport_ChangeSettings(rx.SetBootModeSettings(SliderStartSettings), modSerialport.TPortChangeOptions.None)
            ' If the device does not answer at boot settings, it is sent its download command at
            ' the original port settings. The port then returns to 19200 and waits 4000 before one
            ' more try.
            If rx.cmd_1stBitAdjustment = False Then
                ' Restet the Device to ensure startup is clean
                modSerialport_ChangeSettings(SliderStartSettings, modSerialport.TPortChangeOptions.None)
                rx.cmd_SetDeviceToDownloadMode()

                modSerialport_ChangeSettings(rx.SetBootModeSettings(SliderStartSettings), modSerialport.TPortChangeOptions.None)

                delay_ms(4000)

                If rx.cmd_1stBitAdjustment() = False Then
                    VDialog.Show("1st Bit Adjustment did not work.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If

            If rx.cmd_2ndBitAdjustment = False Then
                VDialog.Show("Failed to execute 2nd Bit Adjustment", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            frmUniversalDownload.Download_SetStatusLine("Select Device...", True)
            Dim dataDevice As List(Of Byte) = rx.cmd_deviceEnquiry()
            ' Only an empty list is treated as failure here.
            If dataDevice.Count = 0 Then Return False
            Dim deviceCode As Byte() = rx.Read_DeviceCode(dataDevice)

            If rx.cmd_DeviceSelect(deviceCode) = False Then Return False


            frmUniversalDownload.Download_SetStatusLine("Change baudrate to 57600...", True)
            ' Read after the boot settings were applied. SetDownloadSettings then overrides only
            ' the line format and the bit rate.
            Dim settings As TInterfaceSetting = modSerialport_GetSettings()

            If rx.cmd_ClockModeSelect() = False Then Return False
            If rx.cmd_SelectOperationFreq1st() = False Then Return False

            ' The port switches to the new rate only after the first frequency command has been
            ' ACKed at 19200. The second frequency command then goes out at 57600, about 25 ms
            ' after the switch.
            Dim startTime As Integer = GetTickCount() + 25
            modSerialport_ChangeSettings(rx.SetDownloadSettings(settings), modSerialport.TPortChangeOptions.None)
            ' Busy-waits while pumping the message queue so the form stays responsive during the
            ' delay.
            While startTime >= GetTickCount()
                Application.DoEvents()
            End While

            If rx.cmd_SelectOperationFreq2nd() = False Then Return False

            frmUniversalDownload.Download_SetStatusLine("ID Codeprotection...", True)
            Dim hasProtection As Boolean = False
            If rx.cmd_IDCodeProtectionCheck(hasProtection) = False Then Return False
            If hasProtection = True Then
                Debugger.Break()
            End If

            frmUniversalDownload.Download_SetStatusLine("Read download file...", True)
            ' The packet size of 256 must match the data area of CMD_Program.
            Dim file As New SRecFile(binary, 256)

            If rx.cmd_ProgramSelectionRequest() = False Then Return False
            If rx.cmd_ProgrammDevice(file) = False Then Return False
            If rx.cmd_TerminateProgram() = False Then Return False

            frmUniversalDownload.Download_FinishedTask("Donwload successfull.")
            Return True
        Catch ex As Exception
            ' After the Catch, the function falls through and returns the Boolean default, False.
            frmUniversalDownload.Download_FinishedTask("Download failed.")
        Finally
            '** Restore COM 
            modSerialport_ChangeSettings(SliderStartSettings, modSerialport.TPortChangeOptions.None)
        End Try
    End Function




#End Region

#Region "Download_Commands"

    ''' <summary>
    ''' Always returns True, so only the following bit adjustment shows whether the device entered
    ''' download mode.
    ''' </summary>
    Private Function cmd_SetDeviceToDownloadMode() As Boolean
        ' The Comand WEEPW is send, because it is as first command in a new CD
        '    sent to the Slider. This command initialises some functions and will
        '    be ignored on Slider CDs loaded in the past 
        modSerialport_SendLine("")
        delay_ms(200)
        modSerialport_SendLine("WEEPW")
        delay_ms(200)
        modSerialport_SendLine(vbCrLf & "DOWNLOAD")
        delay_ms(500)
        Return True
    End Function

    '*********************************************************************
    ' Check the response to the "Balance hardware test" command (CB81)
    '*********************************************************************
    Private Function CheckBalanceApprovedTest(cmd_answer As String) As Boolean
        ' Any answer without "DNOK" counts as OK mode, including an empty string.
        If (cmd_answer.Contains("DNOK")) Then
            Return False    ' Controller in test mode
        Else
            Return True     ' Controller in OK mode
        End If

    End Function

    '***************************************************************************
    '* Sub: cmd_1stBitAdjustment
    '* Beschreibung: Die Kommunikation mit dem Slider muss aktiviert werden.
    '*               Dafuer ist ein erster Aufruf der CMD_1stBitAdj-Routine
    '*               noetig, welche mit dem Programmieren des TimerB beginnt.
    '*               Leider ist der SCI wahrend dieser Programmierung
    '*               gestoert und kann keine gultigen Daten empfangen. Deshalb
    '*               wird die gesamte Prozedure so lange wiederholt, bis der
    '*               SCI wieder korrekt funktioniert. Als Kontrolle der
    '*               Funktiontuchtigkeit wird die Antwort 00h verwendet.
    '* Return: true: Ok
    '*         false: no ack get
    '***************************************************************************
    Private Function cmd_1stBitAdjustment() As Boolean
        Dim dataResponce As Integer
        Dim i As Integer = 0
        dataResponce = -1

        Do

            Dim data As Byte() = New Byte() {&H0S}
            modSerialport_Write(data)
            If modSerialport_ReadByte(dataResponce, 2) = True Then
                Return dataResponce = 0
            End If
            ' Up to 31 single 00h bytes are sent. The first byte that comes back ends the loop, so
            ' any reply other than 00h fails at once without a retry.
            i = i + 1
        Loop While i <= 30
        Return False

    End Function

    '*********************************************************************
    ' CMD_2ndBitAdj   2. Routine zur Synchronisation der Baudrate in
    ' Sub:            Bootmode
    ' Beschreibung:   Die Baudrate wird zur Uebertragung daten abgeglichen.
    '*********************************************************************
    Private Function cmd_2ndBitAdjustment() As Boolean

        ' Inits
        Dim dataResponce As Integer

        ' Senden der 2. Bit Justage
        modSerialport_Write(Me.CMD_BitRateAdjustment_2nd)

        ' 55h must be answered with E6h within the timeout of 100, or the rate is not in sync.
        dataResponce = &H0S
        ' dieser Aufruf wird gebraucht, um saemltliche
        ' moderate < 19200Hz Kommunikationsabweichungen auszuregeln.
        If modSerialport_ReadByte(dataResponce, 100) = False Then Return False

        ' Anzeige falsher Daten
        If (dataResponce <> &HE6S) Then Return False
        Return True

    End Function

    '***************************************************************************
    '* Subs and Functions DEVICE ONFIGURATION
    '***************************************************************************

    Private Function cmd_deviceEnquiry() As List(Of Byte)

        ' Sende den Enquiry Befehl für die Device Configuration Daten
        modSerialport_Write(Me.CMD_EnquiryDevice)

        Dim daten As New List(Of Byte)
        Dim data As Integer = &H0S
        ' Leider kann an dieser Stelle nicht gewartet werden, mit einer
        ' Timeout Prozedure arbeiten. Der erste Wert gilt zwar sofort,
        ' weil das erste Enquiry zeichen ist, der Wert gehört nicht zu den
        ' erfassten Data, wird aber abgearbeitet, somit ist die doppelte
        ' ROutine unumgänglich

        If modSerialport_ReadByte(data, 100) = False Then
            VDialog.Show("Device Enquiry no Responce.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return daten
        End If
        If data <> &H30S Then
            VDialog.Show("Device Enquiry not vaild.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return daten
        End If
        ' The operation and size bytes are kept in the list because the checksum covers them too.
        daten.Add(CByte(data))  ' &H30h

        Dim size As Integer = &H0S
        If modSerialport_ReadByte(size) = False Then
            VDialog.Show("Device Enquiry size no responce.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return New List(Of Byte)
        End If
        daten.Add(CByte(size)) ' &HC0h

        If modSerialport_ReadBytes(daten, size, 200, 1) = False Then
            VDialog.Show("Device Enquiry answer not complete.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return New List(Of Byte)
        End If


        ' Beschreibung:
        ' Die Routine entnimmt die Parameter aus den Slider Device Enquiry
        ' Daten. Es wird die Checksumme aller Bytes gebildet, bei NULL
        ' stimmen die Daten. Dann werden die wichtigen Parameter aufgelistet,
        ' Sie lassen sich nach folgender Tabelle herauslesen:

        '       Byte    Funktion                Beispiel    Parameter
        '       ----    ------------------------------------------------------------
        '       1       Operation               30          Device Enquiry
        '       2       Size                    C0
        '       3       Softwareversion         10          orginal V.01.00
        '       4       Prefix Datencode        56          Datum  V.V.. 12.2006
        '                                       2B
        '       5       Datencode               43          KW 43 / 2006
        '       6       Seriennummernumfang     12          18 Seriennummern insges.
        '       7       ID Code Protektion      10          1 = false
        '       8       OS Identifier           38          rx630 Single Chip Dev.
        '       9       ROM Bytsize             04          511=1022 Bytes (Blocks)
        '               Programmarea            FF          512 Bytes/Block * 1022
        '                                                   = 511kBytes
        '       10      Startadresse            FF          F8000800h = Programm_Area
        '               Programmarea            F8
        '                                       08
        '                                       00
        '       11      Endadresse              FF          FFFFFFFFh = Programm_End
        '               Programmarea            FF
        '                                       FF
        '                                       FF
        '       12      Prefix Datencode        56          Datum  V.V.. 12.2006
        '                                       2B
        '       13      Datencode               44          KW 44 / 2006 Ersatz
        '       14      Seriennummernumfang     18          24 Seriennummern insges.
        '       15      ID Code Protektion      10          1 = false
        '       16      OS Identifier           36          rx624 noch gebraucht?
        '       17      ROM Bytsize             00          128=255 Blocksize (511 Bytes)
        '               Programmarea            FF          512 * 255 = 130560 Bytes
        '       18      Startadresse            FC          FC000000h = ROM_Start
        '               Programmarea            00
        '                                       00
        '                                       00
        '       19      Endadresse              FF          FFFFFFFFh = ROM_End
        '               Programmarea            FF
        '                                       FF
        '                                       FF
        '       20      Checksum                43          CheckSum aller Daten

        ' Copy all Bytes except the last one to check if checksum works
        Dim dataTemp As List(Of Byte) = daten.GetRange(0, daten.Count - 1)

        ' Check
        Dim calculatedSum As Byte = CalcSumData(dataTemp.ToArray)

        ' Compare
        If calculatedSum <> daten(daten.Count - 1) Then
            VDialog.Show("Device Enquiry CRC check failed.")
            Return New List(Of Byte)
        End If

        ' Daten ohne Checksumme zurückgeben
        Return dataTemp

    End Function

    Private Function Read_DeviceCode(data As List(Of Byte)) As Byte()
        ' Skips the 30h operation byte, the size byte and two more bytes, then takes four bytes
        ' (indices 4 to 7). A list shorter than 8 bytes makes GetRange throw, which the caller's
        ' Catch handles.
        Dim start As Integer = 0 + 1 + 1 + 2
        Return data.GetRange(start, 4).ToArray()
    End Function

    Private Function cmd_DeviceSelect(deviceCode As Byte()) As Boolean

        System.Array.Copy(deviceCode, 0, CMD_SelectDevice, 2, 4)

        ' The checksum covers the command byte, the length and the four code bytes. deviceCode
        ' must hold at least 4 bytes.
        CMD_SelectDevice(CMD_SelectDevice.Length - 1) = CalcSumData(CMD_SelectDevice.Take(6).ToArray())

        ' Abfrage des Answers eines Selection
        modSerialport_Write(CMD_SelectDevice)
        Dim data As Integer = &H0S

        If modSerialport_ReadByte(data) = False Then
            VDialog.Show("Device Select gives not responding.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If data <> &H6S Then
            VDialog.Show("Device Select failed.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    '*********************************************************************
    ' CMD_ChSel_CModeMode (AB Befehl)
    ' Sub:                 Select form, set in Sub Configuration
    '              J       CMD_ChSel_CModeMode.
    ' EXIT:        true    selection OK
    '              false   no answer (-> error)
    '*********************************************************************
    Private Function cmd_ClockModeSelect() As Boolean

        ' Create comand with CheckSum
        modSerialport_Write(CMD_SelectClockMode)
        Dim data As Integer = &H0S

        If modSerialport_ReadByte(data) = False Then Return False
        Return data = &H6S ' /nACK receive
    End Function

    '*********************************************************************
    '* CMD_Set_OPFreq_1st (AC)
    '* Set Operating Frequence defined for in RX610 Bootmode
    '*
    '* Check: true    Selection worked, ACK received
    '        false   no answer (-> error), ACK received
    '*********************************************************************
    Private Function cmd_SelectOperationFreq1st() As Boolean

        ' SendComand
        modSerialport_Write(CMD_OperatingFreqSel_1st_slow)
        Dim data As Integer = &H0S

        ' prüfe Antwort
        If modSerialport_ReadByte(data) = False Then Return False
        Return data = &H6S

    End Function

    '*********************************************************************
    '* CMD_Set_OPFreq_2nd (AD)
    '* Set Operating Frequence defined for in RX610 Bootmode
    '*       does remove the unneccary answer esision
    '
    '* Check: true    Selection worked, ACK received
    '        false   no answer (-> error), ACK received
    '*********************************************************************
    Private Function cmd_SelectOperationFreq2nd() As Boolean

        ' SendComand
        modSerialport_Write(Me.CMD_OperatingFreqSel_2nd)
        Dim data As Integer = &H0S

        ' prüfe Antwort
        If modSerialport_ReadByte(data) = False Then Return False
        Return data = &H6S

    End Function

    '***************************************************************************
    '* Subs and Functions ID Protection
    '***************************************************************************

    Private Function cmd_IDCodeProtectionCheck(ByRef hasCodeProtection As Boolean) As Boolean
        ' Returns
        '   true:  If checking done
        '   false: if something failed


        '** Check ID Check Allowed
        '    Sende Kommando um zu überprüfen,
        '    ob Kommando "ID Code Check" verwendet werden kann
        modSerialport_Write(Me.CMD_PEstatusTransition)

        '    warte auf Response
        Dim data As Integer = &H0S
        '    if no response on this cmd then fail

        '    falls responsecode RES_ID_ENABLED hasCodeProtection is set
        If modSerialport_ReadByte(data, 3000) = False Then Return False

        If data = &H16S Then     'RES_ID_ENABLED 16
            hasCodeProtection = True
            Return True
        ElseIf data = &H26S Then
            hasCodeProtection = False
            Return True
        End If

        hasCodeProtection = False
        Return False


    End Function


    '***************************************************************************
    '* Subs and Functions TOOL PROGRAM
    '***************************************************************************

    Private Function cmd_ProgramSelectionRequest() As Boolean

        ' Send
        modSerialport_Write(Me.CMD_ProgramSelection)
        Dim data As Integer = &H0S

        ' Check
        If modSerialport_ReadByte(data) = False Then Return False
        Return data = &H6S

    End Function

    Private Function cmd_ProgrammDevice(ByRef file As SRecFile) As Boolean

        Dim lineNo As Integer = 0
        Dim startTime As Integer
        Dim totalLines As Integer = file.Count

        startTime = GetTickCount()
        frmUniversalDownload.Download_SetStatusLine("Downloading...", True)
        frmUniversalDownload.Download_InitProgressbar(totalLines, 1, ProgressBarStyle.Blocks)
        For Each line As SRecPacket In file
            Dim addressBytes As Byte() = BitConverter.GetBytes(line.Address)
            ' BitConverter gives the low byte first on the little-endian platform, and reversing
            ' puts the high byte first. Example: FFF80000h is sent as FF F8 00 00. Only four bytes
            ' are copied, so Address must be a 32-bit value.
            Array.Reverse(addressBytes)

            ' adresse eintragen
            Array.Copy(addressBytes, 0, Me.CMD_Program, 1, 4)
            ' daten eintragen
            Array.Copy(line.Data, 0, Me.CMD_Program, 5, line.Data.Length)
            ' CRC Eintragung
            Me.CMD_Program(Me.CMD_Program.Length - 1) = CalcSumData(Me.CMD_Program.Take(Me.CMD_Program.Length - 1).ToArray)

            ' SendComand
            modSerialport_Write(Me.CMD_Program)
            Dim answer As Integer = &H0S

            ' A missing or non-ACK reply to any packet aborts the whole download with no retry.
            If modSerialport_ReadByte(answer, 200) = False Then Return False
            If answer <> &H6S Then Return False

            ' update progress bar
            lineNo = lineNo + 1

            frmUniversalDownload.Download_ProgressBar_SetProgress(lineNo)

            ' lineNo is at least 1 here. The estimate is average time per packet times packets
            ' left. Example: 2000 ms for 10 of 100 packets gives 200 × 90 = 18000 ms, shown as 18
            ' s.
            Dim TotalCalc As Integer = CInt((GetTickCount() - startTime) / lineNo * (totalLines - lineNo))

            frmUniversalDownload.Download_SetTimeRemain(CInt(TotalCalc / 1000), True)
        Next

        Return True
    End Function

    Private Function cmd_TerminateProgram() As Boolean

        ' Send
        modSerialport_Write(Me.CMD_ProgramTermination)
        Dim data As Integer = &H0S

        ' Check
        If modSerialport_ReadByte(data) = False Then Return False
        Return data = &H6S

    End Function

    ''' <summary>
    ''' Returns the two's-complement checksum byte, so the data bytes plus this byte sum to zero
    ''' modulo 256. Example: 10h + 04h = 20, -20 formats as "FFFFFFEC", and the last two digits give
    ''' ECh (236), since 20 + 236 = 256.
    ''' </summary>
    Function CalcSumData(data As Byte()) As Byte
        Dim result As Byte = &H0S
        Dim sum As Integer = 0

        For Each dataN As Byte In data
            sum = sum + dataN
        Next
        sum = 0 - sum

        'vorzeicherl. Rechnung
        Try

            ' "X2" on a negative Integer yields all eight hex digits, so only the last two are
            ' kept. A zero sum gives "00" and a result of 0.
            result = Convert.ToByte(Strings.Right(sum.ToString("X2"), 2), 16)
        Catch ex As Exception

            Debugger.Break()
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Only the line format and the 19200 rate are set. All other fields pass through from the
    ''' argument.
    ''' </summary>
    Private Function SetBootModeSettings(settings As TInterfaceSetting) As TInterfaceSetting
        settings.baudrate = 19200
        settings.databits = 8
        settings.stopbits = StopBits.One
        settings.parity = Parity.None
        settings.handshake = Handshake.None
        Return settings
    End Function

    ''' <summary>
    ''' Same as the boot settings except for the 57600 rate that follows the frequency selection.
    ''' </summary>
    Private Function SetDownloadSettings(settings As TInterfaceSetting) As TInterfaceSetting
        settings.baudrate = 57600
        settings.databits = 8
        settings.stopbits = StopBits.One
        settings.parity = Parity.None
        settings.handshake = Handshake.None
        Return settings
    End Function

#End Region
End Class
