' Drives the transfer of translated text tables from a language file into five numbered language
' places on a device over the serial port, and reads back which languages the device already
' holds. modLanguage_Download first refreshes the device info through updateDeviceLanguageInfo. It
' then opens the port, starts a session with WEEPW and ACK1, switches to transfer mode and, for
' each place, either clears it or calls modLanguage_DownloadLanguage. That routine clears the
' place, writes its version record and then sends one LNGWRITE line per table row. The download
' and the info query both finish by returning to command mode and sending ACK0, so the device
' leaves transfer state even after an error.
Imports Elbelia.Applications.UniversalDownload.modDeclaration
Imports Elbelia.Tools.InterfaceForm
Imports LukeSw.Windows.Forms

''' <summary>
''' Version pair of a language table, ordered by ver first and then rev, and printed with a
''' two-digit revision.
''' </summary>
Public Structure TLanguageVersion
    Implements IComparable(Of TLanguageVersion)

    Public ver As Integer
    Public rev As Integer

    Public Sub New(ByVal verRev As String)
        ' The left part keeps the dot, which Val ignores, so "2.05" gives ver 2 and rev 5. Without
        ' a dot InStr returns 0, so ver becomes 0 and the whole text becomes rev.
        ver = Val(Left(verRev, InStr(verRev, ".", CompareMethod.Text)))
        rev = Val(Mid(verRev, InStr(verRev, ".", CompareMethod.Text) + 1))
    End Sub

    ''' <summary>
    ''' ver decides unless equal, so 1.10 sorts before 2.01, and 2.03 sorts before 2.10.
    ''' </summary>
    Public Function CompareTo(ByVal other As TLanguageVersion) As Integer Implements IComparable(Of TLanguageVersion).CompareTo
        If ver = other.ver Then
            Return rev.CompareTo(other.rev)
        End If
        Return ver.CompareTo(other.ver)
    End Function

    Public Overrides Function ToString() As String
        ' rev is padded to two digits, so ver 2 with rev 5 prints as 2.05, which the constructor
        ' parses back to the same pair.
        Return String.Format("{0}.{1:00}", ver, rev)
    End Function

End Structure

Module modLanguage

    Private Const LANGUAGE_POSITIONSTART As String = "A7"

    ''' <summary>
    ''' Longest text sent per entry; longer table cells are cut to this many characters before
    ''' writing.
    ''' </summary>
    Public Const MAX_STRING_SIZE As Integer = 40
    ''' <summary>
    ''' Number of language places on the device; places are addressed 0 to 4 in commands and shown
    ''' as 1 to 5 in status messages.
    ''' </summary>
    Public Const MAX_LANGUAGE As Integer = 5

    Public Const LANGUAGE_EXTENSION As String = "lang"

    Public DGV_HEADER_TEXT() As String = {"Language1", "Language2", "Language3", "Language4", "Language5"}


    Public Enum TLanguagePosition
        Pointer = 0
        Description = 1
        Language1 = 2
    End Enum
    ''' <summary>
    ''' Serial frame settings: 57600 baud, 8 data bits, no parity, one stop bit, no handshake.
    ''' </summary>
    Public Const TRANSFER_BAUD As Integer = 57600
    Public Const TRANSFER_PARITY As IO.Ports.Parity = IO.Ports.Parity.None
    Public Const TRANSFER_STOPBIT As IO.Ports.StopBits = IO.Ports.StopBits.One
    Public Const TRANSFER_HANDSHAKE As IO.Ports.Handshake = IO.Ports.Handshake.None
    Public Const TRANSFER_DATABIT As Integer = 8

    Public Sub modLanguage_Download(ByVal file As LanguageFile, options As TLanguageOptions)
        ' Fills the device version, charset flag and installed list in options before this routine
        ' opens the port.
        updateDeviceLanguageInfo(options)
        Try

            Dim resp As String
            Dim lastPosition As Integer
            Dim i As Integer

            'Init
            resp = String.Empty
            lastPosition = file.ds_Language.Tables("Position").Rows.Count

            'Init Status 
            frmUniversalDownload.Download_SetStatusLine("Init Language Download...", True)
            frmUniversalDownload.Download_InitProgressbar(100, 1, ProgressBarStyle.Marquee)

            'Open Serial Port
            modSerialport_OpenPort(True)

            'Check if File is Compatible
            If Not modOptions_isValidLanguageFile(file.Path) Then
                Throw New Exception("Invalid File Version.")
            End If


            ' WEEPW followed by ACK1 opens the transfer session; bytes left over after WEEPW are
            ' read off so the acknowledgement wait sees the reply to ACK1.
            modSerialport_SendLine("WEEPW")
            modSerialport_ReadAllBytes()
            modSerialport_SendLine("ACK1") 'Start (new!) Transfer

            'Check if Acknowlege Received
            If modSerialport_WaitResponce(1000, resp, ACK) <> TSerialCommandResponce.OK Then
                Throw New Exception("No acknowlege received.")
            End If

            If Not modSerialport_SetTransfer(TTransferMode.Transfer) Then
                Throw New Exception("Failed to switch Transfer Mode.")
            End If

            'download languages over loop
            For i = 0 To MAX_LANGUAGE - 1
                ' An empty name clears that place; any other name is written to the place with the
                ' same index, using the table column the file maps that name to.
                If options.newList(i) = String.Empty Then
                    frmUniversalDownload.Download_SetStatusLine("Clear " & options.newList(i) & " on place " & i + 1 & " of device...", True)
                    modLanguage_Clear(i)
                Else
                    frmUniversalDownload.Download_SetStatusLine("Download " & options.newList(i) & " to place " & i + 1 & " of device...", True)
                    modLanguage_DownloadLanguage(file, options.newList(i), i, file(options.newList(i)), options.isUnicodeCharset)
                    ' Cancellation is checked only after a download, so a clear is never skipped
                    ' by it.
                    If cancelCurrentAction Then Exit For
                End If
            Next

            frmUniversalDownload.Download_SetStatusLine("Download successful.", True)

        Catch ex As Exception
            ' Errors, including those rethrown by modLanguage_DownloadLanguage, are only logged
            ' here and end the loop for the remaining places.
            modLogging_WriteToLog(ex)
        Finally
            ' Runs on success and failure alike: returns the device to command mode, ends the
            ' session with ACK0, closes the port and restores the port settings saved in
            ' My.Settings.
            modSerialport_SetTransfer(TTransferMode.Command)
            modSerialport_SendLine("ACK0")
            modSerialport_ClosePort()
            modSerialport_ChangeSettings(TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting), modSerialport.TPortChangeOptions.None)
            frmUniversalDownload.Download_InitProgressbar(1, 1, ProgressBarStyle.Continuous)
        End Try
    End Sub
    ''' <summary>
    ''' Fills info.deviceVersion, info.isUnicodeCharset and info.deviceList. Returns False when
    ''' transfer mode, the port, the version or the info table cannot be obtained, and the list is
    ''' filled only on the path that returns True.
    ''' </summary>
    Public Function updateDeviceLanguageInfo(ByRef info As TLanguageOptions) As Boolean
        Dim resp As String
        Dim lines() As String
        updateDeviceLanguageInfo = False

        'Check if Transfer was succesful
        If Not modSerialport_SetTransfer(TTransferMode.Transfer) Then
            Return False
        End If

        resp = String.Empty
        ' Remembers whether the caller already had the port open, so the Finally block closes it
        ' only when this function opened it.
        Dim isOpen As Boolean = modSerialport_isOpen
        If Not isOpen Then
            'Open Serial Port
            If Not modSerialport_OpenPort(False) Then
                Return False
            End If
        End If

        Try

            If Not modSerialport_SendReceiveCommand("LNGVERSION", resp, 200, 1) Then
                VDialog.Show(frmUniversalDownload, "Error: No Version Received.", "Communication Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            Dim parts() As String
            Dim vers As TLanguageVersion
            ' The reply is split on spaces: the second token is the version, and an optional third
            ' token starting with u marks a Unicode charset. For example, tokens "A 2.05 u" give
            ' version 2.05 with Unicode.
            parts = resp.Split(" "c)
            vers = New TLanguageVersion(parts(1))
            info.deviceVersion.rev = vers.rev
            info.deviceVersion.ver = vers.ver
            info.isUnicodeCharset = (parts.Length > 2 AndAlso parts(2)(0) = "u"c)

            'When unicode set not correct, it cant read the Language Info Table correct, so set charset temp
            modSerialport_Write("LNGINFO")
            If info.isUnicodeCharset Then modSerialport_SetUnicode(True)
            modSerialport_Write(vbCrLf)
            delay_ms(500)

            resp = modSerialport_ReadAllBytes()

            If resp = String.Empty Then
                VDialog.Show(frmUniversalDownload, "Language Information couldn't be received.", "Communication Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            modSerialport_SetUnicode(False) 'Reset Charset

            'Send \r\n to exit Language Info Mode
            If info.isUnicodeCharset Then modSerialport_Write(vbCrLf)

            'Empty Serialport
            modSerialport_ReadAllBytes()

        Catch ex As Exception
            Return False
        Finally
            ' This line end is always sent to leave info mode; then the device goes back to
            ' command mode and ACK0 closes the session.
            modSerialport_Write(vbCrLf)
            modSerialport_SetTransfer(TTransferMode.Command)
            modSerialport_SendLine("ACK0")
            If Not isOpen Then
                modSerialport_ClosePort()
            End If
        End Try


        lines = resp.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        lines = resp.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

        For i As Integer = 1 To info.deviceList.Length
            Dim _language As String = String.Empty
            If i < lines.Length Then
                _language = Mid(lines(i), InStr(lines(i), " ") + 1)
                _language = Trim(_language)
                ' Three leading characters above 128 are taken as single-byte Cyrillic codes and
                ' remapped to Unicode.
                If _language.Length > 2 AndAlso AscW(_language(0)) > 128 AndAlso AscW(_language(1)) > 128 AndAlso AscW(_language(2)) > 128 Then
                    _language = Convert_FromCyrillic(_language)
                End If
            End If
            info.deviceList(i - 1) = _language
        Next i

        Return True
    End Function

    ''' <summary>
    ''' Maps single-byte codes to Unicode Cyrillic: &amp;H80 to &amp;HAF become U+0410 to U+043F,
    ''' and &amp;HE0 to &amp;HEF become U+0440 to U+044F. For example, &amp;H85 becomes U+0415.
    ''' Every other character, spaces and ASCII included, is dropped from the result.
    ''' </summary>
    Public Function Convert_FromCyrillic(ByVal cyrillic As String) As String
        Dim i As Integer
        Dim c As Char
        Dim res As String = String.Empty
        For i = 0 To cyrillic.Length - 1
            c = cyrillic(i)
            Select Case AscW(c)
                Case &H80 To &HAF
                    res += ChrW((AscW(c) - &H80 + &H410))
                Case &HE0 To &HEF
                    res += ChrW((AscW(c) - &HE0 + &H440))
            End Select
        Next
        Convert_FromCyrillic = res
    End Function

    ''' <summary>
    ''' Writes one language into a place: clears it, writes the version record as entry 0, then
    ''' sends each Position row i as entry i + 1 from column Language{selectLanguage}. Any failure
    ''' shows a dialog, is logged and is rethrown to the caller.
    ''' </summary>
    Private Sub modLanguage_DownloadLanguage(ByRef file As LanguageFile, ByVal name As String, ByVal place As Integer, ByVal selectLanguage As Integer, ByVal isUnicodeCharset As Boolean)
        Try

            Dim resp As String
            Dim flashString As String
            Dim cmd As String

            If Not modLanguage_Clear(place) Then
                Throw New Exception("Place " & place + 1 & " not cleared.")
            End If

            If Not modLanguage_WriteVersion(place, file.Version) Then
                Throw New Exception("Version not written to place " & place + 1 & ".")
            End If
            If name = String.Empty Then Exit Sub

            With file.ds_Language.Tables("Position")
                For i As Integer = 0 To .Rows.Count - 1
                    resp = String.Empty
                    ' Entry numbers start at 1 because entry 0 holds the version, so place 2, row
                    ' 0 sends "LNGWRITE2 1 " followed by the text.
                    cmd = String.Format("LNGWRITE{0} {1} ", place, i + 1)
                    flashString = String.Format("{0}", .Rows(i)("Language" & selectLanguage))
                    ' Empty cells are not sent, so that entry stays as the clear left it.
                    If flashString = String.Empty Then Continue For

                    modSerialport_Write(cmd)
                    modSerialport_SetUnicode(isUnicodeCharset)
                    If flashString.Length > MAX_STRING_SIZE Then
                        flashString = Left(flashString, MAX_STRING_SIZE)
                    End If
                    modSerialport_Write(flashString)
                    modSerialport_Write(vbCrLf)

                    'Check if OK received
                    If modSerialport_WaitResponce(1000, resp, ACK) <> TSerialCommandResponce.OK Then
                        Throw New Exception("Communication Error(" & name & place & i + 1 & ").")
                    End If

                    If cancelCurrentAction Then Exit For
                Next

            End With

        Catch ex As Exception
            VDialog.Show(frmUniversalDownload, "Could not write " & name & " to Flash" & vbCrLf & "Message:" & ex.Message.ToString, "Write Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            modLogging_WriteToLog(ex)
            Throw
        Finally

        End Try


    End Sub
    ''' <summary>
    ''' Out-of-range places return the default False without sending anything; otherwise LNGCLEAR{n}
    ''' is sent with a 5 s wait for the acknowledgement.
    ''' </summary>
    Private Function modLanguage_Clear(ByVal position As Integer) As Boolean
        If position >= MAX_LANGUAGE Or position < 0 Then
            Exit Function
        End If

        Dim resp As String

        resp = String.Empty
        Return modSerialport_SendLineReceiveAck("LNGCLEAR" & position, 5000, resp)
    End Function
    ''' <summary>
    ''' Clears every place with one command inside its own WEEPW/ACK1 session. Returns False without
    ''' clearing when ACK1 is not acknowledged within 500 ms; the clear itself gets up to 25 s.
    ''' </summary>
    Public Function modLanguage_ClearAll() As Boolean
        Dim resp As String
        modLanguage_ClearAll = False
        resp = String.Empty

        modSerialport_SendLine("WEEPW")
        If modSerialport_SendLineReceiveAck("ACK1", 500, "") Then
            modLanguage_ClearAll = modSerialport_SendLineReceiveAck("LNGCLEARALL", 25000, resp)
            modSerialport_SendLine("ACK0")
        End If
    End Function
    Private Function modLanguage_WriteVersion(ByVal position As Integer, ByVal version As TLanguageVersion) As Boolean
        If position >= MAX_LANGUAGE Or position < 0 Then
            Return False
        End If

        Dim resp As String

        resp = String.Empty
        ' Entry 0 of a place holds the version, so place 1 with version 2.05 sends "LNGWRITE1 0 2
        ' 5".
        Dim cmd As String = String.Format("LNGWRITE{0} 0 {1} {2}", position, version.ver, version.rev)

        Return modSerialport_SendLineReceiveAck(cmd, 5000, "")
    End Function

End Module
