Imports System.IO.Ports
Imports LukeSw.Windows.Forms
Imports Elbelia.Tools

''' <summary>
''' Only for Smartbox download
''' </summary>
''' <remarks></remarks>
Module modDownload_Smartbox

    'Startet den Programmiermodus in der Smartbox
    Public Function modSmartbox_PrepareDownload(binary As BinaryFile) As Long
        Dim Answer As String
        Dim Size As Long
        Dim Pos As Integer

        Dim FilesizeInt64 As Long = -1

        frmUniversalDownload.Download_SetStatusLine("Prepare Smartbox update...", True)

        'deactivate the Easysterminal Mode
        modSerialport_SendLine("")
        ' Each empty line is followed by a 600 ms pause before the next command is sent.
        modTools.delay_ms(600)

        modSerialport_SendLine("")
        modTools.delay_ms(600)
        'anmelden
        modSerialport_SendLine("#FLASH_P")
        modTools.delay_ms(600)

        'change baudrate for Smartbox communication
        Dim iSetting As New InterfaceForm.TInterfaceSetting(sp.PortName, 19200, 8, Parity.None, StopBits.One, Handshake.None)
        modSerialport_ChangeSettings(iSetting, modSerialport.TPortChangeOptions.None)

        '2sek warten, damit gleich die richtige Baudrate verwendet wird
        modTools.delay_ms(2000)

        'Immer noch mit dem Gerät anmelden
        frmUniversalDownload.Download_SetStatusLine("Waiting for response...", True)

        'change string format 01 --> later  2digits
        Dim fSize_String As String
        ' Size is rounded up to whole 64 KiB blocks. 150000 bytes gives 3, sent as "F_SIZE 03",
        ' and Size = 196608. The count is sent with two digits.
        fSize_String = CStr(Math.Ceiling(binary.Filesize / (2 ^ 16)))

        Size = CLng(Val(fSize_String) * (2 ^ 16))

        Answer = String.Empty
        modSerialport_SendReceiveCommand("F_SIZE " & fSize_String.PadLeft(2, "0"c), Answer, 3000, 1)
        ' Any "P" in the answer counts as ready to receive.
        Pos = Answer.IndexOf("P")

        If Pos >= 0 Then
            ' Ready to receive file
            FilesizeInt64 = Size
            modSerialport_SendLine("PROG_OK")
            modTools.delay_ms(1000)
        Else
            modLogging_WriteToLog("Bad Answer on Smarbox Prepare Donwload." & vbNewLine & String.Format("Size: {0}  Filesize:  {1} Answer: {2}", fSize_String, binary.Filesize, Answer), TraceEventType.Error)
        End If

        ' Returns the rounded-up size on success, otherwise -1.
        Return FilesizeInt64
    End Function

    ''' <summary>
    ''' Checks if there a Smartbox connected with the PC.
    ''' </summary>
    ''' <param name="bid">Software String of the connected Smartbox</param>
    ''' <returns></returns>
    ''' <remarks>bid can be an empty string ""</remarks>
    Public Function modSmartbox_CheckSmartboxConnected(ByRef bid As String) As Boolean
        Dim BID_Answer As String
        Dim BID_StringArray As String()

        ' Remembered so the Finally closes the port only if this function opened it.
        Dim serialPortInOperation As Boolean = modSerialport_isOpen

        'open Comport for communication
        If Not modSerialport_OpenPort(False) Then
            Throw New Exception("Port could not be opened.")
        End If
        Try
            ' Get Smartbox version
            BID_Answer = String.Empty
            If modSerialport_SendReceiveCommand("#BID", BID_Answer, 2000, 3) Then
                ' An empty answer makes BID_Answer(0) throw, and the Catch turns that into False.
                ' Answers starting with "#" or shorter than 10 characters are rejected.
                If BID_Answer(0) = "#" OrElse BID_Answer.Length < 10 Then
                    'Unkown Error: wrong answer or no answer
                    bid = String.Empty
                    Return False
                Else
                    'Splitting the Answer into it Parst
                    BID_StringArray = BID_Answer.Split(New String() {Chr(13) & Chr(10)}, StringSplitOptions.RemoveEmptyEntries)
                    bid = modSmartbox_GetSoftwareVersionFromBID(BID_StringArray)
                    Return True
                End If
            End If
            bid = String.Empty
            Return False
        Catch ex As Exception
            modLogging_WriteToLog(ex)
            bid = String.Empty
            Return False
        Finally
            'only close the port if it was closed before
            If Not serialPortInOperation Then
                modSerialport_ClosePort()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Verifies the comming from Smartbox and reads the right string.
    ''' </summary>
    ''' <param name="bid">The string that comes directly from the Smarbox in a array of String objects</param>
    ''' <returns>DEvice Software </returns>
    ''' <remarks></remarks>
    Public Function modSmartbox_GetSoftwareVersionFromBID(bid As String()) As String
        'Get Device Software Version
        If (bid.Length <= 2) Then
            ' Fewer than three non-empty lines give no version. Otherwise the text after the first
            ' ':' in the second line is returned, skipping one extra character. Without a ':',
            ' InStr gives 0 and all but the first character is returned.
            Return String.Empty
        Else
            '"Sendrecivedeviceresponse( SMARTBOX A5.1 )
            Return Mid(bid(1), InStr(bid(1), ":", CompareMethod.Binary) + 2)
        End If
    End Function

End Module
