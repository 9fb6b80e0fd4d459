''' <summary>
''' Reads a connected device's optional modules over the serial port: the slide-in, the draftshield
''' and the dryer unit, plus the device's language-file version. It then opens file dialogs whose
''' filters match the firmware binaries for those modules. Each module structure's Update_Info sends
''' state and ID commands, caches the connection flag and software code in its own fields, and
''' returns a TDeviceOptions flag. GetFileName/GetFilename then builds its filter from the first
''' three characters of that cached code, so Update_Info must run first. The structures are value
''' types, so callers must keep and reuse the same variable for the cached state to carry over
''' between the two calls.
''' </summary>
Public Module modOptions
    ' 00000001 slidein 0001
    ' 00000010 draftshield 0002
    Private Const SLIDEIN_ON_MASK As Integer = 1
    Private Const DRAFTSHIELD_ON_MASK As Integer = 2

    Private Const DRAFTSHIELD_DEFAULTSOFTWARE As String = "A50-0000"

    ''' <summary>
    ''' {0} is replaced by a three-character code prefix. For example, "A50" yields "Draftshield
    ''' Binary(A50*)|A50*": dialog text before the bar, wildcard pattern after it.
    ''' </summary>
    Private Const DRAFTSHIELD_FILTERSTRING As String = _
                "Draftshield Binary({0}*)|{0}*"

    ''' <summary>
    ''' Used as the dryer unit's dialog filter format, with the same {0} prefix substitution as the
    ''' draftshield filter.
    ''' </summary>
    Private Const DRYERUNIT_DEFAULTSOFTWARE As String = _
                "Heating Unit Binary({0}*)|{0}*"

    Private LANGUAGE_FILEFILTER As String = _
                "Language File(*.lang)|*.lang"

    ''' <summary>
    ''' None is returned only for an empty board ID; any non-empty ID with an unmatched prefix
    ''' yields Unkown.
    ''' </summary>
    Public Enum TSlideInTyp
        None
        PS2
        Ehternet
        Wireless
        Bluetooth
        UsbHost_Alt
        UsbHost_Neu
        Unkown
    End Enum

    Public Enum TSlideinFrequency
        MHZ_10 = 0
        MHZ_20 = 1
    End Enum

    ''' <summary>
    ''' Holds the last slide-in state read by Update_Info; until that runs, isConnected is False and
    ''' GetFileName returns an empty string.
    ''' </summary>
    Public Structure TSlideInModul
        Private isConnected As Boolean
        Private currentSoftwareCode As String
        Private slidein_typ As TSlideInTyp

        Public ReadOnly Property currentSoftware() As String
            Get
                Return currentSoftwareCode
            End Get
        End Property

        Public ReadOnly Property Typ() As TSlideInTyp
            Get
                Return slidein_typ
            End Get
        End Property

        Public Function Update_Info() As TDeviceOptions
            Dim slideIn_Sistate As Integer = modOptions_GetSISTATE()
            Dim updatedOptions As TDeviceOptions

            ' Bit 0 of the SISTATE value flags a fitted slide-in. The mask equals 1, so this tests
            ' that bit alone. -1 (a reply without the tag) flags nothing.
            If slideIn_Sistate <> -1 AndAlso (slideIn_Sistate And SLIDEIN_ON_MASK) = 1 Then
                ' Index 1, the second non-empty reply line, is treated as the board ID.
                Dim slideIn_Info() As String = modOptions_GetSIID()
                ' Without a second line the board ID is empty, and the type is None.
                If slideIn_Info.Length < 2 Then slideIn_Info = {String.Empty, String.Empty}
                slidein_typ = GetSlideInFromBID(slideIn_Info(1))
                ' An unmatched but non-empty ID still counts as connected. For example, "B99-0001"
                ' gives Unkown, and GetFileName then uses the generic SlideIn mask.
                isConnected = (slidein_typ <> TSlideInTyp.None)
                currentSoftwareCode = slideIn_Info(1)
                ' SLIDEIN is returned whenever the state bit is set, even if the ID was empty and
                ' the module is marked not connected.
                updatedOptions = TDeviceOptions.SLIDEIN
            Else
                isConnected = False
                slidein_typ = TSlideInTyp.None
                currentSoftwareCode = String.Empty
                updatedOptions = TDeviceOptions.NONE
            End If

            Return updatedOptions
        End Function

        Public Function GetFileName(ByVal validateFunction As ValidateFilename_Callback) As String
            Dim filename As String
            If isConnected = True Then
                ' Only the prefix is kept for the filter. For example, "A52-0001" gives "A52" and
                ' the filter "Ethernet-SlideIn Binary(A52*)|A52*".
                Dim softwareNummer As String = Left(currentSoftwareCode, 3)
                Dim filter As String = String.Format(Slidein_FileFilterMask(slidein_typ), softwareNummer)

                filename = modTools_OpenFileDialog(My.Settings.openFileDlg_draftshield, filter, validateFunction)
            Else
                filename = String.Empty
            End If

            Return filename
        End Function

    End Structure

    Public Structure TDraftshieldModul
        Private isConnected As Boolean
        Private currentSoftwareCode As String

        Public ReadOnly Property currentSoftware() As String
            Get
                Return currentSoftwareCode
            End Get
        End Property

        ''' <summary>
        ''' A reply of 0 (command failed) or -1 (tag missing) both fail the mask test, so the module
        ''' is reported absent.
        ''' </summary>
        Public Function Update_Info() As TDeviceOptions
            Dim draftshield_Sistate As Integer = modOptions_GetDSSTATE()

            ' Bit 1 (value 2) of the DSSTATE value flags a fitted draftshield; -1 flags nothing.
            If draftshield_Sistate <> -1 AndAlso (draftshield_Sistate And DRAFTSHIELD_ON_MASK) = DRAFTSHIELD_ON_MASK Then
                Dim draftshield_Info() As String = modOptions_GetDSID()
                ' Without a second line the software code is empty.
                If draftshield_Info.Length < 2 Then draftshield_Info = {String.Empty, String.Empty}
                currentSoftwareCode = draftshield_Info(1)
                ' Connected as soon as the bit is set; with an empty code the later filter becomes
                ' "Draftshield Binary(*)|*", matching any file.
                isConnected = True
                Return TDeviceOptions.DRAFTSHIELD
            Else
                isConnected = False
                currentSoftwareCode = String.Empty
                Return TDeviceOptions.NONE
            End If
        End Function

        Public Function GetFilename(ByVal validateFunction As ValidateFilename_Callback) As String
            Dim filename As String
            If isConnected = True Then
                Dim softwareNummer As String = Left(currentSoftwareCode, 3)
                Dim filter As String = String.Format(DRAFTSHIELD_FILTERSTRING, softwareNummer)

                filename = modTools_OpenFileDialog(My.Settings.openFileDlg_draftshield, filter, validateFunction)
            Else
                filename = String.Empty
            End If

            Return filename
        End Function

    End Structure

    Public Structure TDryerUnitModul
        Private isResponsiv As Boolean
        Private currentSoftwareCode As String

        Public ReadOnly Property currentSoftware() As String
            Get
                Return currentSoftwareCode
            End Get
        End Property

        ''' <summary>
        ''' The dryer unit has no state command; a non-empty BID reply alone marks it responsive.
        ''' The BID is cached even when empty.
        ''' </summary>
        Public Function Update_Info() As TDeviceOptions
            Dim updateOption As TDeviceOptions = TDeviceOptions.NONE
            Dim BID As String
            BID = modOptions_getDryerUnitBID()
            currentSoftwareCode = BID

            isResponsiv = (BID <> String.Empty)
            If isResponsiv = True Then
                updateOption = TDeviceOptions.DRYERUNIT
            End If

            Return updateOption
        End Function

        ''' <summary>
        ''' No responsiveness check is made here, so the dialog always opens. The extra "All Files"
        ''' entry lets the user pick a file outside the prefix filter, e.g. "X12" gives "Heating
        ''' Unit Binary(X12*)|X12*|All Files(*.*)|*.*".
        ''' </summary>
        Public Function GetFilename(ByVal validateFunction As ValidateFilename_Callback) As String
            Dim softwareNummer As String = Left(currentSoftwareCode, 3)
            Dim filter As String = String.Format(DRYERUNIT_DEFAULTSOFTWARE, softwareNummer) + "|All Files(*.*)|*.*"
            Dim filename As String = modTools_OpenFileDialog(My.Settings.openFileDlg_dryerUnit, filter, validateFunction)
            Return filename
        End Function

    End Structure

    Private ReadOnly Property SlideIn_DefaultSoftware(ByVal typ As TSlideInTyp) As String
        Get
            Select Case typ
                Case TSlideInTyp.PS2
                    Return "A51-0000"
                Case TSlideInTyp.Ehternet
                    Return "A52-0000"
                Case TSlideInTyp.Wireless
                    Return "A53-0000"
                Case TSlideInTyp.Bluetooth
                    Return "A54-0000"
                Case TSlideInTyp.UsbHost_Alt
                    Return "A55-0000"
                Case TSlideInTyp.UsbHost_Neu
                    Return "A56-0000"
                Case Else
                    Return "A5*"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Both USB host types share one mask, and None or Unkown fall back to a generic label; all
    ''' masks take the same {0} prefix.
    ''' </summary>
    Private ReadOnly Property Slidein_FileFilterMask(ByVal typ As TSlideInTyp) As String
        Get
            Select Case typ
                Case TSlideInTyp.PS2
                    Return "PS2-SlideIn Binary({0}*)|{0}*"
                Case TSlideInTyp.Ehternet
                    Return "Ethernet-SlideIn Binary({0}*)|{0}*"
                Case TSlideInTyp.Wireless
                    Return "Wireless-SlideIn Binary({0}*)|{0}*"
                Case TSlideInTyp.Bluetooth
                    Return "Bluetooth-SlideIn Binary({0}*)|{0}*"
                Case TSlideInTyp.UsbHost_Alt
                    Return "Usb Host-SlideIn Binary({0}*)|{0}*"
                Case TSlideInTyp.UsbHost_Neu
                    Return "Usb Host-SlideIn Binary({0}*)|{0}*"
                Case Else
                    Return "SlideIn Binary({0}*)|{0}*"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Inverse of the filter mapping: only the first three characters of the ID decide the type, so
    ''' anything after them is ignored.
    ''' </summary>
    Private Function GetSlideInFromBID(ByVal bid As String) As TSlideInTyp
        If bid = String.Empty Then
            Return TSlideInTyp.None
        End If

        Dim prefix As String = Left(bid, 3)
        If prefix = "A51" Then
            Return TSlideInTyp.PS2
        End If
        If prefix = "A52" Then
            Return TSlideInTyp.Ehternet
        End If
        If prefix = "A53" Then
            Return TSlideInTyp.Wireless
        End If
        If prefix = "A54" Then
            Return TSlideInTyp.Bluetooth
        End If
        If prefix = "A55" Then
            Return TSlideInTyp.UsbHost_Alt
        End If
        If prefix = "A56" Then
            Return TSlideInTyp.UsbHost_Neu
        End If

        Return TSlideInTyp.Unkown
    End Function

    ''' <summary>
    ''' Returns 0 when the command gets no valid reply, -1 when the reply lacks the "SI-STATE" tag,
    ''' and otherwise the parsed number.
    ''' </summary>
    Private Function modOptions_GetSISTATE() As Integer
        Dim Antwort As String

        ' *** Leeren Puffer vom Port ***
        modSerialport_ReadAllBytes()

        Antwort = String.Empty
        ' The leading CR LF precedes the command text on the wire.
        If modSerialport_SendReceiveCommand(Chr(13) & Chr(10) & "SISTATE", Antwort, 600, 1) = True Then

            ' *** Kommando noch aus Antwort entfernen (auch bis Strichpunkt bzw. Chr(21)) ***
            Antwort = modTools_RemoveChars(Antwort, ACK & NACK)

            ' IndexOf is zero-based, while Mid is one-based. Since the tag is 8 characters,
            ' start_idx + 9 lands on the character just after the tag; "SI-STATE 1" becomes " 1".
            Dim start_idx As Integer = Antwort.IndexOf("SI-STATE")

            ' *** Antwort in Variable kopieren ***
            If start_idx < 0 Then
                Return -1
            End If
            Antwort = Mid(Antwort, start_idx + 9)

            ' Val skips leading blanks and reads digits up to the first non-numeric character, so
            ' " 1" gives 1 and a reply with no leading digits gives 0.
            Dim value As Integer = CInt(Val(Antwort))
            Return value
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns the reply's non-empty lines, or an empty array when the command fails or leaves
    ''' nothing after ACK/NACK are removed. Update_Info pads short results itself.
    ''' </summary>
    Private Function modOptions_GetSIID() As String()
        Dim Antwort As String

        ' *** Leeren Puffer vom Port ***
        modSerialport_ReadAllBytes()

        Antwort = String.Empty
        If modSerialport_SendReceiveCommand(Chr(13) & Chr(10) & "SIID", Antwort, 600, 2) = True Then

            ' *** Kommando noch aus Antwort entfernen (auch bis Strichpunkt bzw. Chr(21)) ***
            Antwort = modTools_RemoveChars(Antwort, ACK & NACK)

            If Antwort.Length > 0 Then
                Return Antwort.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            End If
        End If

        Return New String() {}

    End Function

    ''' <summary>
    ''' Same parsing as the SISTATE query, but with the "DS-STATE" tag, which is also 8 characters
    ''' long, so the same offset of 9 applies.
    ''' </summary>
    Public Function modOptions_GetDSSTATE() As Integer
        Dim Antwort As String

        ' *** Leeren Puffer vom Port ***
        modSerialport_ReadAllBytes()

        Antwort = String.Empty
        If modSerialport_SendReceiveCommand(Chr(13) & Chr(10) & "DSSTATE", Antwort, 600, 1) = True Then

            ' *** Kommando noch aus Antwort entfernen (auch bis Strichpunkt bzw. Chr(21)) ***
            Antwort = modTools_RemoveChars(Antwort, ACK & NACK)

            Dim start_idx As Integer = Antwort.IndexOf("DS-STATE")

            ' *** Antwort in Variable kopieren ***
            If start_idx < 0 Then
                Return -1
            End If
            Antwort = Mid(Antwort, start_idx + 9)

            Dim value As Integer = CInt(Val(Antwort))
            Return value
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same handling as the SIID query: non-empty lines on success, an empty array otherwise.
    ''' </summary>
    Public Function modOptions_GetDSID() As String()
        Dim Antwort As String

        ' *** Leeren Puffer vom Port ***
        modSerialport_ReadAllBytes()

        Antwort = String.Empty
        If modSerialport_SendReceiveCommand(Chr(13) & Chr(10) & "DSID", Antwort, 600, 2) = True Then

            ' *** Kommando noch aus Antwort entfernen (auch bis Strichpunkt bzw. Chr(21)) ***
            Antwort = modTools_RemoveChars(Antwort, ACK & NACK)

            If Antwort.Length > 0 Then
                Return Antwort.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            End If
        End If

        Return New String() {}
    End Function

    ''' <summary>
    ''' Unlike the other queries, this one neither clears the port buffer first nor prefixes CR LF
    ''' to the command.
    ''' </summary>
    Public Function modOptions_getDryerUnitBID() As String
        Dim Antwort As String
        Dim BID As String

        BID = String.Empty
        Antwort = String.Empty

        ' *** Process command ***
        If modSerialport_SendReceiveCommand("^BID", Antwort, 1000, 3) = True Then
            ' ACK and NACK act as separators here rather than being stripped, and empty pieces are
            ' dropped, so the BID is the third remaining piece.
            Dim lines() As String = Antwort.Split(New String() {vbCrLf, NACK, ACK}, StringSplitOptions.RemoveEmptyEntries)

            ' Fewer than three pieces leave the BID empty, which Update_Info reads as an
            ' unresponsive dryer unit.
            If lines.Length > 2 Then
                BID = lines(2)
            End If
        End If

        Return BID
    End Function

    Public Function modOptions_GetLanguageFilename() As String
        Dim Filename As String

        ' No validation callback is passed, so the dialog result is returned as chosen; the
        ' version check is done separately by modOptions_isValidLanguageFile.
        Filename = modTools_OpenFileDialog(My.Settings.openFileDlg_language, LANGUAGE_FILEFILTER, Nothing)

        Return Filename
    End Function

    ''' <summary>
    ''' A file whose version cannot be read is rejected before the device is queried, and a failed
    ''' LNGVERSION command also rejects the file.
    ''' </summary>
    Public Function modOptions_isValidLanguageFile(ByVal path As String) As Boolean
        Dim answer As String

        Dim version_past As String
        version_past = LanguageFile.GetVersion(path)

        If version_past = String.Empty Then
            Return False
        End If

        answer = String.Empty
        If modSerialport_SendReceiveCommand("LNGVERSION", answer, 1000, 1) = False Then
            Return False
        End If

        ' Line breaks become spaces so that the version is the second space-separated token. For
        ' example, "LNGVERSION 1.2" + CR LF becomes "LNGVERSION 1.2 ", then "1.2 ", then "1.2".
        answer = Replace(answer, vbCrLf, " ", 1, -1, CompareMethod.Text)
        answer = Mid(answer, InStr(answer, " ") + 1)
        answer = Left(answer, InStr(answer, " ") - 1)

        ' The device version and the file version must match exactly as strings; on a mismatch the
        ' user sees both versions before the file is rejected.
        If answer <> version_past Then

            LukeSw.Windows.Forms.VDialog.Show(frmUniversalDownload, String.Format("Wrong File Version. Device needs V{0}, File Version is V{1}", answer, version_past), "File not valid.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sends nothing to the device; the caller supplies responsiveness, and the form's language
    ''' view is refreshed only when it is true.
    ''' </summary>
    Public Function modOptions_UpdateLanguageInfo(ByVal isResponsiv As Boolean) As TDeviceOptions
        If isResponsiv Then
            frmUniversalDownload.Language_UpdateView()
            Return TDeviceOptions.LANGUAGE
        Else
            Return TDeviceOptions.NONE
        End If
    End Function
End Module
