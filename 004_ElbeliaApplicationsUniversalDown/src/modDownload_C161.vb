Imports System.IO.Ports
Imports LukeSw.Windows.Forms
Imports System.Diagnostics
Imports Elbelia.Tools


''' <summary>
''' Modulr for the Bootloader.
''' </summary>
''' <remarks></remarks>
Module modDownload_C161
    'blocksize
    Private Const BLOCKSIZE_BOOTCODE As Integer = 16
    'blocksize
    Private Const BLOCKSIZE_DOWNLOAD As Integer = 512
    'interval for handshake
    Private Const WAIT_HANDSHAKE_SIZE As Integer = 65536

    'File which contains the Bootcode
    Private BOOTLOADER_FILEPATH As String = _
        My.Application.Info.DirectoryPath & "\Files\Bootcode.cod"

#Region "Read Eeprom"

    ''' <summary>
    ''' Read the Device Software Version from the Eeprom of the Device with a Bootcode command.
    ''' </summary>
    ''' <returns>The Device Software String or an empty string if some error occured.</returns>
    ''' <remarks></remarks>
    Public Function modDownload_C161_ReadSoftwareFromEeprom() As String
        ' Left as it is when the command fails, so the caller gets whatever the failed command
        ' left in it.
        Dim String_AnswerFromDevice As String = String.Empty

        ' The answer is reformatted only when the command reports success.
        If modSerialport_SendReceiveCommand("READE3F0", String_AnswerFromDevice, 4100, 1) Then

            'the String will be convertted in the Format PMY VXXXXX 
            String_AnswerFromDevice = modTools_ConvertToDeviceSoftware(String_AnswerFromDevice)
        End If

        Return String_AnswerFromDevice
    End Function
#End Region

#Region "Download with Bootloader"

    ''' <summary>
    ''' Each stage runs only if the one before succeeded. Failures are reported through the status
    ''' line and dialogs, and the caller gets no result.
    ''' </summary>
    Public Sub modDownload_DownloadC161(binaryFile As BinaryFile, isSmartboxConnected As Boolean)
        Dim Bool_CommunicationOK As Boolean = modDownload_C161_PrepareDownload(isSmartboxConnected)

        If Bool_CommunicationOK Then
            Bool_CommunicationOK = modDownload_C161_SendBootcode()
        End If

        If Bool_CommunicationOK Then
            modDownload_C161_DownloadBinary(binaryFile)
        End If
    End Sub

    ''' <summary>
    ''' Prepare the Device for Downloading.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function modDownload_C161_PrepareDownload(isOverSmartbox As Boolean) As Boolean
        Dim Bool_ResultOK As Boolean = False

        frmUniversalDownload.Download_SetStatusLine("Prepare Software update...", True)
        'check if the Device is already in Bootloade mode
        Bool_ResultOK = modDownload_C161_InitBootloader(isOverSmartbox)

        'Do not need to sswitch the Bootloader into the download mode.
        If Bool_ResultOK Then Return True

        If cancelCurrentAction Then
            Return False
        End If

        'change the baudrate
        Dim interfaceSetting = InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting)
        ' InitBootloader switched the port to the bootloader baud rate. The firmware commands
        ' below must go out at the configured setting.
        modSerialport_ChangeSettings(interfaceSetting, modSerialport.TPortChangeOptions.None)

        'send a line break probably somewhere in the communication
        'here the manual mode has do be disabled --> the eaasy termnial function will disturb ther firmare open and reset validation function
        modSerialport_SendLine("")

        'now we are in Bootcode or Manual mode
        'send wep for disabling the reset validation function
        modSerialport_SendLine("WEEPW")
        'now the powercontroll will be reseted automatically after 2 seconds
        'pay attention only if the functionality is implemented in the firmware
        '#############################################################################

        delay_ms(200)
        'and now we start the software in manual mode
        modSerialport_SendLine("DOWNLOAD")

        frmUniversalDownload.Download_SetStatusLine("Waiting for Watchdog...", True)
        'wait at least for the watchdog accour
        '400 for software have to implement into the software 300 was to short
        delay_ms(500)

        'init bootloader.
        Bool_ResultOK = modDownload_C161_InitBootloader(isOverSmartbox)

        ' Failure at this point leaves no further attempt.
        If Bool_ResultOK Then Return True

        'changing the baudrate back
        interfaceSetting = InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting)
        ' Leave the port at the configured setting, not the bootloader rate, when the bootloader
        ' never answered.
        modSerialport_ChangeSettings(interfaceSetting, modSerialport.TPortChangeOptions.None)

        Return False
    End Function
    ''' <summary>
    ''' Bootloader rate is 19200 through the Smartbox whatever the device is, 38400 for a Dryer, and
    ''' 57600 otherwise. All use 8N1 without flow control.
    ''' </summary>
    Private Sub modDownload_C161_SetupInterface(isOverSmartbox As Boolean)
        Dim iSetting As New InterfaceForm.TInterfaceSetting

        If isOverSmartbox Then
            iSetting = New InterfaceForm.TInterfaceSetting(sp.PortName, 19200, 8, Parity.None, StopBits.One, Handshake.None)
        Else
            If TypeOf selectedDevice Is Dryer Then
                iSetting = New InterfaceForm.TInterfaceSetting(sp.PortName, 38400, 8, Parity.None, StopBits.One, Handshake.None)
            Else
                iSetting = New InterfaceForm.TInterfaceSetting(sp.PortName, 57600, 8, Parity.None, StopBits.One, Handshake.None)
            End If
        End If

        modSerialport_ChangeSettings(iSetting, modSerialport.TPortChangeOptions.None)
    End Sub
    ''' <summary>
    ''' Startet die Downloadsoftware im Bootload Mode und überprüft, ob der Bootloader antwortet.
    ''' Der Bootloader gibt im Erfolgsfall ein 'Õ' aus.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function modDownload_C161_InitBootloader(isOverSmartbox As Boolean) As Boolean
        modDownload_C161_SetupInterface(isOverSmartbox)

        ' Ten zero bytes with up to 400 ms of waiting after each, so about 4 seconds at most
        ' before giving up.
        Dim RecCount As Integer = 10
        Dim Responce_Text As String = String.Empty
        Dim Bool_ResultOK As Boolean
        Dim byteBuffer(0) As Byte

        Do
            'send single zero byte
            byteBuffer(0) = 0
            modSerialport_Write(byteBuffer)
            RecCount -= 1

            frmUniversalDownload.Download_SetStatusLine("Waiting for responce of Bootloader " & RecCount.ToString, True)

        Loop Until modSerialport_WaitResponce(400, Responce_Text, "Õ") = TReturnValue.RT_OK Or RecCount <= 0
        ' Success is decided by an 'Õ' anywhere in the collected text, not by the code returned
        ' from the last wait.
        Bool_ResultOK = (Responce_Text.IndexOf("Õ"c) >= 0)

        Return Bool_ResultOK
    End Function
    ''' <summary>
    ''' Übergibt die Bootcodedatei 'bootcode.cod'. Im Anschluß eine kurze Überprüfung, 
    ''' ob der Bootloader die Datei ohne Fehler verarbeiten konnte.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function modDownload_C161_SendBootcode() As Boolean
        Dim Result_Text As String
        Dim BinFileReader As IO.BinaryReader = Nothing
        Dim Bool_ResultOK As Boolean = False

        '### Schritt 0.1: Datei öffnen und Fehler abfangen
        frmUniversalDownload.Download_SetStatusLine("Bootload in progress...", True)
        frmUniversalDownload.Download_SetTimeRemain(0, False)
        Try
            ' If the file cannot be opened, nothing has been sent yet and the function returns
            ' False.
            BinFileReader = New IO.BinaryReader(New IO.FileStream(BOOTLOADER_FILEPATH, IO.FileMode.Open, IO.FileAccess.Read))
        Catch ex As Exception
            VDialog.Show(frmUniversalDownload, "Could not open Bootcode.cod File.", "Download Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            modLogging_WriteToLog(ex)
            GoTo Mark_C
        End Try

        If cancelCurrentAction Then
            BinFileReader.Close()
            GoTo Mark_C
        End If

        '### SCHRITT 0.2: Übetragungsgeschwindigkeit ändern
        Dim iSettings = InterfaceForm.TInterfaceSetting.CopyFromSerialport(sp)
        ' Keeps the current baud rate and adds RTS/CTS flow control. The setting is not reset
        ' afterwards, so the firmware transfer also runs with it.
        iSettings.handshake = Handshake.RequestToSend
        modSerialport_ChangeSettings(iSettings, modSerialport.TPortChangeOptions.None)

        '### SCHRITT 1: Bootcode übertragen
        Try
            Dim currentPosition As Long = BinFileReader.BaseStream.Position
            Dim fileSize As Long = FileLen(BOOTLOADER_FILEPATH)
            Dim ByteBuffer() As Byte = Nothing

            frmUniversalDownload.Download_InitProgressbar(fileSize + 1, 1, ProgressBarStyle.Continuous)
            frmUniversalDownload.Download_SetByteStatus(String.Format("0/{0} Bytes", fileSize), True)
            'Schnittstelle öffnen
            modSerialport_OpenPort(False)

            ' Sends 16-byte blocks, and the last block may be shorter. A 100-byte file gives 7
            ' writes, the last of 4 bytes. An empty file sends one empty block and ends.
            Do
                'Datenteil einlesen
                ByteBuffer = BinFileReader.ReadBytes(BLOCKSIZE_BOOTCODE)
                'Datenteil übertragen
                modSerialport_Write(ByteBuffer)

                currentPosition = BinFileReader.BaseStream.Position
                frmUniversalDownload.Download_ProgressBar_SetProgress(currentPosition)
                frmUniversalDownload.Download_SetByteStatus(String.Format("{0}/{1} Bytes", currentPosition, fileSize), True)
            Loop Until currentPosition >= fileSize

        Catch ex As Exception
            frmUniversalDownload.Download_SetStatusLine("Bootload Error: Error while Downloading ""Bootcode.cod"".", True)
            VDialog.Show(ex.Message & vbNewLine & ex.StackTrace, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            modLogging_WriteToLog(ex)
            GoTo Mark_C
        Finally
            'Dateihandle schließen
            BinFileReader.Close()
        End Try

        '### Schritt 2: Bestätigung erwarten
        Mark_A:
        If cancelCurrentAction Then
            GoTo Mark_C
        End If

        frmUniversalDownload.Download_SetStatusLine("Wait for acknowlege...", True)
        Result_Text = String.Empty
        ' Returns 0 for no answer, 1 when "S" arrived, and 2 for other text. Only 1 counts as
        ' success.
        Select Case modSerialport_WaitResponce(200, Result_Text, "S")
            Case TReturnValue.RT_Timeout
                'No Responce
                frmUniversalDownload.Download_SetStatusLine("Bootload Error: no acknowlege.", True)
            Case TReturnValue.RT_OK
                frmUniversalDownload.Download_SetStatusLine("Bootload successful.", True)
                Bool_ResultOK = True
            Case TReturnValue.RT_Wrong
                'Wrong Responce
                frmUniversalDownload.Download_SetStatusLine("Bootload Error: " & Result_Text, True)
        End Select

        Mark_C:
        ' Every error path jumps here with the result still False.
        Return Bool_ResultOK
    End Function

    ''' <summary>
    ''' Downloads the Binaryfile
    ''' </summary>
    ''' <param name="binFile">The to be downloaded content of a "FSO.bin" File. The Filesize will be determindes during the download</param>
    ''' <remarks></remarks>
    Private Sub modDownload_C161_DownloadBinary(binFile As BinaryFile)

        '### SCHRITT 0: Bootlader aktiv?
        If Not modSerialport_OpenPort(False) Then
            ' Thrown exceptions are not caught by the caller in this module.
            Throw New Exception("Could not open Serialport.")
        End If

        frmUniversalDownload.Download_SetStatusLine("Download in progress...", True)
        frmUniversalDownload.Download_SetTimeRemain(0, False)
        'things for download
        frmUniversalDownload.Download_InitProgressbar(binFile.Filesize, 1, ProgressBarStyle.Continuous)
        frmUniversalDownload.Download_SetByteStatus(String.Format("0/{0} Bytes", binFile.Filesize), True)

        '### Schritt 0.1: Datei öffnen und Fehler abfangen
        Dim BinFileReader As IO.BinaryReader = Nothing
        Try
            BinFileReader = New IO.BinaryReader(New IO.FileStream(binFile.FullFilename, IO.FileMode.Open, IO.FileAccess.Read))
        Catch ex As Exception
            Throw New ArgumentException("Error when try to  open File", "binFile")
        End Try

        If cancelCurrentAction Then
            BinFileReader.Close()
            Return
        End If

        '### SCHRITT 1: Dateigröße ermitteln
        Dim FileLen As Long = binFile.Filesize

        '### SCHRITT 2: Datei ggf kodieren zur Übertragung
        ' siehe Kodierbeschreibung in EasyTerminal.vb



        Dim Result_Text As String = String.Empty
        Dim byte_Tmp As Byte = 0
        ' File size goes out as 4 bytes, most significant first. 70000 (0x11170) is sent as 0x00,
        ' 0x01, 0x11, 0x70.
        Dim byteMultiplizierer As Long = 2 ^ 24
        Dim Loop_C1 As Integer

        For Loop_C1 = 0 To 3
            ' For sizes of 2^32 bytes or more, the first quotient exceeds 255 and CByte throws.
            byte_Tmp = CByte(Math.Floor(FileLen / byteMultiplizierer))
            If FileLen > 0 Then
                FileLen = FileLen - (CLng(byte_Tmp) * byteMultiplizierer)
            End If

            'den Wert der gerechneten Ziffer zu result addieren
            Result_Text += Chr(byte_Tmp)

            ' Divisor steps through 2^24, 2^16, 2^8 and 1.
            byteMultiplizierer = CLng(byteMultiplizierer / 256)
        Next


        modSerialport_Write(Result_Text)

        '### SCHRITT 4: Warten auf Download-Ready-Meldung (Handshake)
        If modSerialport_WaitResponce(4000, Result_Text, "H") <> TReturnValue.RT_OK And Not cancelCurrentAction Then
            BinFileReader.Close()
            Throw New Exception("Handshake Error: Responce was """ & Result_Text & """")
        End If

        '### SCHRITT 5: DATEI ÜBERTRAGEN
        If cancelCurrentAction Then
            BinFileReader.Close()
            Return
        End If
        Try
            Dim FileLen_String As String
            ' CInt throws for sizes above Int32.MaxValue. The Catch below logs it and passes it on.
            Dim FileLen_Int32 As Integer = CInt(binFile.Filesize)
            Dim FilePos As Long = BinFileReader.BaseStream.Position
            Dim ByteBuffer As Byte() = Nothing
            Dim ByteSum As Long = 0

            Dim ReadTick As Integer = GetTickCount
            Do
                'Lese Datenblock
                ByteBuffer = BinFileReader.ReadBytes(BLOCKSIZE_DOWNLOAD)

                'Schnittstellenpuffer löschen (wichtig!): falsche Echos bei Geräten ohne Flow-Control
                modSerialport_ReadAllBytes()
                'Datenblock übertragen
                modSerialport_Write(ByteBuffer)

                ' Prüfsumme aufaddieren
                FilePos = BinFileReader.BaseStream.Position

                For Each ByteBufferItem As Byte In ByteBuffer
                    ByteSum = ByteSum + ByteBufferItem
                Next

                'Benötigte Zeit anzeigen
                frmUniversalDownload.Download_SetTimeRemain((GetTickCount - ReadTick) * (FileLen_Int32 - FilePos) / (1000 * FilePos), True)
                frmUniversalDownload.Download_SetByteStatus(String.Format("{0}/{1} Bytes", FilePos, FileLen_Int32), True)
                frmUniversalDownload.Download_ProgressBar_SetProgress(FilePos)
                ' Lets the window process pending messages so it stays responsive during the
                ' transfer.
                System.Windows.Forms.Application.DoEvents()

                'Auf Handshake prüfen, wenn alle 65536 Bytes
                If (FilePos Mod WAIT_HANDSHAKE_SIZE) = 0 Then
                    Result_Text = String.Empty
                    If (modSerialport_WaitResponce(10000, Result_Text, "P") <> TReturnValue.RT_OK) Then
                        VDialog.Show(frmUniversalDownload, "Communication Error: No Handshake received.", "Communication Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' Caught by the Catch below, which logs it and passes it on.
                        Throw New Exception("Handshake Error: Responce was """ & Result_Text & """")
                    End If

                End If
                'don't proceed further
                If cancelCurrentAction Then
                    Return
                End If
            Loop Until FilePos >= FileLen_Int32

            System.Windows.Forms.Application.DoEvents()

            'SCHRITT 6: Checksumme im Download aktualisieren
            FileLen_String = Hex(ByteSum)
            Do While FileLen_String.Length < 8
                FileLen_String = "0" & FileLen_String
            Loop
            FileLen_String = "CHK " & Mid(FileLen_String, 5, 4)

            'SCHRITT 7: ACK empfangen?
            frmUniversalDownload.Download_SetStatusLine("Waiting for acknowlege...", True)
            Result_Text = String.Empty
            ' The device must answer with the same "CHK xxxx" text. Any other text gives 2.
            Select Case modSerialport_WaitResponce(10000, Result_Text, FileLen_String)  'Auf Antwort vom Gerät warten
                Case TReturnValue.RT_Timeout
                    'Keine Antwort
                    frmUniversalDownload.Download_SetStatusLine("Download Error: no acknowlege.", True)
                Case TReturnValue.RT_OK
                    'Empfang erkannt
                    frmUniversalDownload.Download_SetStatusLine("Download successful.", True)
                Case TReturnValue.RT_Wrong
                    'Wrong Responce
                    frmUniversalDownload.Download_SetStatusLine(String.Format("Download Error: Checksumme is {0} instead of {1}", Result_Text, FileLen_String), True)
            End Select

            'Datei schließen
        Catch ex As Exception
            ' Errors are logged and passed to the caller, which marks the task as failed.
            modLogging_WriteToLog(ex)
            Throw
        Finally
            BinFileReader.Close()
        End Try
    End Sub
#End Region

End Module
