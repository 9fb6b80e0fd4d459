' Sends a binary image over the serial port to a TDevice51 device in two phases.
' modDownload_Download51 first prepares the device, using modSmartbox_PrepareDownload for the
' smartbox type and the local routine for the others. Preparation puts the device into download
' mode at a fixed baud rate and returns the write length rounded up to 128 bytes, or -1. The file
' is then streamed in 128-byte blocks and the device's answer is compared with a 16-bit checksum
' line. Depending on the type, the device is restarted and the stored port setting is restored.
Imports System.IO.Ports
Imports System.IO
Imports LukeSw.Windows.Forms

Module modDownload_51
    Private Const BLOCKSIZE As Integer = 128

    Public Enum TDevice51
        T_STANDARD
        T_SMARTBOX
        T_LOADCELL
    End Enum

    Public Sub modDownload_Download51(ByVal binaryFile As BinaryFile, ByVal typ As TDevice51)
        Dim fileSize128 As Long

        If typ = TDevice51.T_SMARTBOX Then
            fileSize128 = modSmartbox_PrepareDownload(binaryFile)
        Else
            fileSize128 = modDownload_51_PrepareDownload(typ, binaryFile)
        End If

        ' A cancel during preparation also leaves -1, so it surfaces as this exception, with the
        ' port back on the stored setting.
        If fileSize128 = -1 Then
            modSerialport_ChangeSettings(Tools.InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting), TPortChangeOptions.None)
            Throw New Exception("Preparing Failed...")
        End If

        ' Errors raised in the transfer loop and the checksum step are shown in a dialog and not
        ' rethrown, so this call returns normally after a failed transfer.
        modDownload_51_DownloadBinary(typ, binaryFile, fileSize128)
    End Sub

    ''' <summary>
    ''' fileSize128 stays -1 unless WFADDR is answered with "WRITE OK" within 3000 ms.
    ''' </summary>
    Private Function modDownload_51_PrepareDownload(ByVal typ As TDevice51, ByVal file As BinaryFile) As Long
        Dim fullAns As String
        Dim fileSize128 As Long = -1
        Dim cmdString As String

        Dim roundedSize As Long

        If Not modSerialport_OpenPort(False) Then
            Throw New Exception("Could not open Port.")
        End If

        ' The load-cell path sends BT1 first, and DownloadBinary sends BT0 after the transfer.
        If typ = TDevice51.T_LOADCELL Then
            frmUniversalDownload.Download_SetStatusLine("Prepare Loadcell update...", True)


            modSerialport_SendLine("BT1")
            delay_ms(300)
        Else
            frmUniversalDownload.Download_SetStatusLine("Prepare Software update...", True)
        End If

        If cancelCurrentAction Then Return fileSize128

        'Write empty line to clear buffer
        delay_ms(200)
        modSerialport_Write(vbCrLf)
        delay_ms(300)


        'Send commands to put device into download mode
        modSerialport_SendLine("WEEPW")
        delay_ms(500)
        modSerialport_SendLine("DOWNLOAD")
        delay_ms(500)

        If cancelCurrentAction Then Return fileSize128

        'Change Baudrate of Port to 19200
        Dim interfaceSetting As New Tools.InterfaceForm.TInterfaceSetting(sp.PortName, 19200, 8, Parity.None, StopBits.One, Handshake.None)

        ' The load-cell path runs at 9600 baud and the other types at 19200. All types use 8 data
        ' bits, no parity, one stop bit and no handshake on the same port name.
        If typ = TDevice51.T_LOADCELL Then interfaceSetting.baudrate = 9600
        modSerialport_ChangeSettings(interfaceSetting, TPortChangeOptions.None)

        'Wait for device restart
        delay_ms(1500)

        'Write empty line to synchronize
        modSerialport_SendLine(vbCrLf)
        delay_ms(500)

        If cancelCurrentAction Then Return fileSize128

        'Send N Command to device to get 51 conform Answers and Ready-Message
        modSerialport_SendLine("N")
        delay_ms(200)


        If cancelCurrentAction Then Return fileSize128

        'Send commands to put device into download mode
        modSerialport_SendLine("WEEPW")
        delay_ms(500)
        modSerialport_SendLine("DOWNLOAD")
        delay_ms(500)

        ' Input gathered during the mode switch is dropped before the size command.
        sp.DiscardInBuffer()

        If cancelCurrentAction Then Return fileSize128

        frmUniversalDownload.Download_SetStatusLine("Waiting for responce...", True)

        ' Rounds the file size up to whole 128-byte blocks: 300 bytes gives 300 Mod 128 = 44, then
        ' 128 - 44 + 300 = 384, which is sent as "WFADDR 0 180". A size of 256 stays 256.
        roundedSize = file.Filesize Mod 128

        If roundedSize = 0 Then
            roundedSize = file.Filesize
        Else
            roundedSize = 128 - roundedSize
            roundedSize = roundedSize + file.Filesize
        End If


        modSerialport_ReadAllBytes()

        'Construct command line to prepare device to erase and write eeprom
        cmdString = String.Format("WFADDR 0 {0}", Hex(roundedSize))

        fullAns = String.Empty
        modSerialport_SendLine(cmdString)

        If modSerialport_WaitResponce(3000, fullAns, "WRITE OK") = TReturnValue.RT_OK Then
            fileSize128 = roundedSize
        Else
            modLogging_WriteToLog("Bad Answer on 51 Prepare Donwload." & vbCrLf & String.Format("Size128: 0x{0}  Filesize:  {1} Answer: {2}", Hex(roundedSize), file.Filesize, fullAns), TraceEventType.Error)
        End If

        Return fileSize128
    End Function

    Private Sub modDownload_51_DownloadBinary(ByVal typ As TDevice51, ByVal file As BinaryFile, ByVal fileSize128 As Long)
        Dim binaryReader As BinaryReader = Nothing
        Dim checkSum As Long = 0

        If Not modSerialport_OpenPort(False) Then
            Throw New Exception("Could not open Port.")
        End If

        Try
            ' This Try only rewords the open failure. The exception leaves the method before the
            ' transfer Try, so no dialog, restart or baud reset follows it.
            binaryReader = New BinaryReader(New FileStream(file.FullFilename, FileMode.Open, FileAccess.Read))
        Catch ex As Exception
            Throw New Exception("Could not open File " & file.FullFilename)
        End Try

        frmUniversalDownload.Download_SetByteStatus(String.Format("0/{0} Byte", fileSize128), True)
        frmUniversalDownload.Download_InitProgressbar(fileSize128 + 1, 1, ProgressBarStyle.Continuous)
        frmUniversalDownload.Download_SetStatusLine("Downloading...", True)

        Try
            Dim time_start As Integer = GetTickCount()
            Dim index As Long = 0
            Dim sentBytes As Long = 0

            'Write file to device
            While index < file.Filesize
                ' A fresh zeroed buffer on each pass pads a short final read with zeros. The last
                ' block is therefore still sent as a full 128 bytes, matching the rounded size,
                ' and the zeros add nothing to the checksum.
                Dim buffer As Byte() = New Byte(BLOCKSIZE - 1) {}
                Dim readIndex As Integer = binaryReader.Read(buffer, 0, BLOCKSIZE)
                Dim bt As Byte
                ' index follows the stream position, so the loop ends once the whole file is read.
                ' sentBytes counts whole blocks: 300 bytes end with index 300 and sentBytes 384.
                index = binaryReader.BaseStream.Position
                sentBytes += 128

                'Increase Checksum
                For Each bt In buffer
                    checkSum += bt
                Next

                modSerialport_ReadAllBytes()
                modSerialport_Write(buffer)
                delay_ms(20)

                'SetTimeleft and byte-status
                frmUniversalDownload.Download_SetTimeRemain(CInt((fileSize128 - index) * ((GetTickCount() - time_start) / 1000) / index), True)
                frmUniversalDownload.Download_SetByteStatus(String.Format("{0}/{1} Byte", sentBytes, fileSize128), True)
                frmUniversalDownload.Download_ProgressBar_SetProgress(index)

                ' Exit Try runs Finally and then the device restart and the baud reset below.
                If cancelCurrentAction Then Exit Try
            End While

            'Calculate checksum
            Dim checkLine As String = Hex(checkSum)

            ' The sum is padded to eight hex digits and Mid(…, 5, 4) keeps the last four, the low
            ' 16 bits: 0x1A2B3 becomes "0001A2B3" and then "CHK A2B3".
            While checkLine.Length < 8
                checkLine = "0" & checkLine
            End While

            checkLine = "CHK " & Mid(checkLine, 5, 4) & vbCrLf

            frmUniversalDownload.Download_SetStatusLine("Waiting for acknowlege...", True)

            'Read answer from device
            Dim answer As String = String.Empty
            Dim retWait As TReturnValue = modSerialport_WaitResponce(5000, answer, checkLine)

            ' Timeout and mismatch throw into the Catch below, which shows and logs them. RT_OK
            ' only updates the status.
            Select Case retWait
                Case TReturnValue.RT_Timeout
                    frmUniversalDownload.Download_FinishedTask("Download failed.")
                    Throw New Exception("No acknowlege from Device.")
                Case TReturnValue.RT_Wrong
                    frmUniversalDownload.Download_FinishedTask("Download failed.")
                    Throw New Exception(String.Format("Wrong checksumme.(Expect: {0} instead of {1}).", answer, checkLine))
                Case TReturnValue.RT_OK
                    frmUniversalDownload.Download_FinishedTask("Download sucessful.")
            End Select
        Catch ex As Exception
            VDialog.Show(frmUniversalDownload, "Download aborted with Messge: " & ex.Message, "Download Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            modLogging_WriteToLog(ex)
        Finally
            If Not binaryReader Is Nothing Then binaryReader.Close()

            modSerialport_ReadAllBytes()
        End Try

        ' The standard type is restarted while still at the download baud rate. The load-cell type
        ' is restarted after the stored setting is restored and then gets BT0. The smartbox type
        ' gets no restart here.
        If typ = TDevice51.T_STANDARD Then
            modSerialport_SendLine("OFF")
            delay_ms(500)
            modSerialport_SendLine("ON")
            delay_ms(100)
        End If

        ' Set Com-Baudrate to Default
        Dim interfaceSetting As Tools.InterfaceForm.TInterfaceSetting = Tools.InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting)
        modSerialport_ChangeSettings(interfaceSetting, TPortChangeOptions.None)
        delay_ms(1000)

        If typ = TDevice51.T_LOADCELL Then
            modSerialport_SendLine("OFF")
            delay_ms(500)
            modSerialport_SendLine("ON")
            delay_ms(500)

            modSerialport_SendLine("BT0")
            delay_ms(500)
        End If
    End Sub

    Public Function modDownload_51_ReadSoftwareFromEeprom() As String
        Dim retVal As String = String.Empty

        ' READE3F0 is tried first, and READDR3F0 only if it fails. Only a successful reply is
        ' passed to modTools_ConvertToDeviceSoftware.
        If modSerialport_SendReceiveCommand("READE3F0", retVal, 4100, 1) Then
            retVal = modTools_ConvertToDeviceSoftware(retVal)
        ElseIf modSerialport_SendReceiveCommand("READDR3F0", retVal, 4100, 1) Then
            retVal = modTools_ConvertToDeviceSoftware(retVal)
        End If

        Return retVal
    End Function
End Module
