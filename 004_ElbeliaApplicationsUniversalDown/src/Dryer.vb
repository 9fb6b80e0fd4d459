' Models a dryer device. It maps the device type to a file filter, serial defaults and option
' flags, identifies the connected unit over the serial port, and sends processor, dryer-unit,
' slide-in and language downloads to the matching download module. VerifyConnectedBalance or
' UpdateDeviceInfo fills currentSoftwareCode, and the file pickers, validators and online lookups
' then work from a prefix of that code. Option files go through dryerUnitModul or slideInModul
' only when that flag is set in deviceOptions. The constructor seeds deviceOptions from the type,
' and UpdateDeviceInfo can widen it. Processor downloads dispatch on the global selectedDevice's
' type, not on this instance's type.
Imports Elbelia.Applications.UniversalDownload.modDeclaration
Imports Elbelia.Tools
Imports LukeSw.Windows.Forms

Public Class Dryer
    Inherits ElbeliaDevice

    ''' <summary>
    ''' Used for the DRYERUNIT option: UpdateDeviceInfo refreshes it, and file selection, online
    ''' lookup and the validator read its currentSoftware prefix.
    ''' </summary>
    Dim dryerUnitModul As TDryerUnitModul
    ''' <summary>
    ''' Used for the SLIDEIN option the same way that dryerUnitModul is used for DRYERUNIT.
    ''' </summary>
    Dim slideInModul As TSlideInModul

    ''' <summary>
    ''' {0} is filled with the first 8 characters of currentSoftwareCode by
    ''' GetProcessorDownloadFile. For example, an XM50 with code "C00ABCDEF9" gives "XM50
    ''' Binary(C00ABCDE*)|C00ABCDE*". Any type not listed throws.
    ''' </summary>
    ReadOnly Property processorSoftware_FileFilter As String
        Get
            Select Case typ
                Case ElbeliaDeviceTyp.XM60 : Return "XM60 Binary({0}*)|{0}*"
                Case ElbeliaDeviceTyp.XM66 : Return "XM66 Binary({0}*)|{0}*"
                Case ElbeliaDeviceTyp.XM120 : Return "XM120 Binary({0}*)|{0}*"
                Case ElbeliaDeviceTyp.XM50 : Return "XM50 Binary({0}*)|{0}*"
                Case ElbeliaDeviceTyp.EM120 : Return "EM120 Binary({0}*)|{0}*"
                Case Else : Throw New Exception("Try to read a nonexisting Dryper Typ.")
            End Select
        End Get
    End Property


    Overloads Shared ReadOnly Property name(typ As ElbeliaDeviceTyp) As String
        Get
            Return typ.ToString
        End Get
    End Property

    Sub New(typ As ElbeliaDeviceTyp)
        MyBase.new(typ, GetOptionsFromTyp(typ))
    End Sub

    Sub New(typ As ElbeliaDeviceTyp, bid As String)
        Me.New(typ)
        currentSoftwareCode = bid
    End Sub


    ''' <summary>
    ''' Only XM50 and EM120 start with option flags. EM120 gets DRYERUNIT and SLIDEIN combined, and
    ''' every other type starts with NONE.
    ''' </summary>
    Private Shared Function GetOptionsFromTyp(typ As ElbeliaDeviceTyp) As TDeviceOptions
        Dim options As TDeviceOptions = TDeviceOptions.NONE
        Select Case typ
            Case ElbeliaDeviceTyp.XM50 : options = TDeviceOptions.DRYERUNIT
            Case ElbeliaDeviceTyp.EM120 : options = TDeviceOptions.DRYERUNIT Or TDeviceOptions.SLIDEIN
        End Select
        Return options
    End Function


    ''' <summary>
    ''' The fields follow the same order as the TInterfaceSetting constructor used below: baud, data
    ''' bits, parity, stop bits, handshake. Only XM50 and EM120 use 9600 baud.
    ''' </summary>
    Public Overrides Function GetInterfaceDefaultString() As String
        Select Case typ
            Case ElbeliaDeviceTyp.XM60, ElbeliaDeviceTyp.XM120 : Return "600,7,Even,One,None"
            Case ElbeliaDeviceTyp.XM50, ElbeliaDeviceTyp.EM120 : Return "9600,7,Even,One,None"
            Case Else : Return "600,7,Even,One,None"
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return name(typ)
    End Function


    ''' <summary>
    ''' Returns 0 when no device is found, the port fails or the user cancels. Returns 1 when
    ''' the expected type answered; only then are currentSoftwareCode and deviceAnswered set.
    ''' Returns 2 when a Smartbox or a device of another type is found.
    ''' </summary>
    Public Function VerifyConnectedBalance() As Integer

        ' Instance to store Dryer Info
        Dim info, softwareCode As String
        info = String.Empty
        softwareCode = String.Empty

        ' Check Dryer when Interface set to normal mode
        ' Check if Smartbox is connected
        Dim smartbox_connected As Boolean = False

        ' Three probes run in turn, and the first one answered decides the result. Each answer
        ' that is used places the software code on the third non-empty line. "#BID" replies carry
        ' a leading '#' that Mid strips. A "#BID" reply that does not start with '#' but is longer
        ' than 10 characters marks a Smartbox instead. The last probe switches to 19200 baud, 8N1,
        ' and takes the whole "CID" reply as the code.
        Try
            If modSerialport_SendReceiveCommand("BID", info, 2000, 3) Then
                If info.Length > 10 Then
                    Dim bidLines As String() = info.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
                    softwareCode = bidLines(2)
                End If
            ElseIf modSerialport_SendReceiveCommand("#BID", info, 2000, 3) Then
                If info(0) = "#" Then
                    Dim bidLines As String() = info.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
                    softwareCode = Mid(bidLines(2), 2)
                Else
                    If info.Length > 10 Then
                        smartbox_connected = True
                    End If
                End If
            Else

                Dim info_setting = New InterfaceForm.TInterfaceSetting(sp.PortName, 19200, 8, IO.Ports.Parity.None, IO.Ports.StopBits.One, IO.Ports.Handshake.None)
                modSerialport_ChangeSettings(info_setting, modSerialport.TPortChangeOptions.None)
                If modSerialport_SendReceiveCommand("CID", info, 1000, 1) Then
                    softwareCode = info
                End If

            End If
        Catch cancel As CancelException
            ' The Finally block still runs before this return, so the port settings are restored
            ' on every exit path.
            Return 0
        Catch ex As Exception
            VDialog.Show(frmUniversalDownload, "Could not open Serialport.", "No Device found",
                         MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        Finally
            ' Change Back Portsetting
            modSerialport_ChangeSettings(InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting), modSerialport.TPortChangeOptions.None)
        End Try

        ' if Smartbox Connected -> give Msg
        If smartbox_connected Then

            VDialog.Show(frmUniversalDownload, "Download does not work over Smartbox. Disconnect Smartbox and try again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 2
        End If

        If softwareCode Is String.Empty Then

            VDialog.Show(frmUniversalDownload, "No Balance found on selected Port. Please check your Interface Settings.", "No Balance found",
                         MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End If


        ' The code is turned into a device by its prefix and compared with the user's selection.
        ' For example, "C00…" yields a Dryer XM50, which Dryer.Equals treats as equal only to a
        ' Dryer whose typ is XM50.
        If selectedDevice.Equals(ElbeliaDevice.GetDeviceFromSoftwareVersion(softwareCode)) Then
            'Device from expected Typ found
            currentSoftwareCode = softwareCode
            deviceAnswered = True
            Return 1
        Else
            'Device from another Typ connected (XT vs EP for example)
            Dim msg = String.Format("Device Connected on {0} is not a {1}.", sp.PortName, selectedDevice.ToString())
            VDialog.Show(frmUniversalDownload, msg, "Typ Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 2
        End If

    End Function

    ''' <summary>
    ''' Equality is by class and typ only, so two Dryer objects of the same type match regardless of
    ''' software code or options.
    ''' </summary>
    Public Overrides Function Equals(ByVal device As Object) As Boolean
        If Not TypeOf device Is Dryer Then Return False
        Return DirectCast(device, Dryer).typ = typ
    End Function

    ''' <summary>
    ''' XM60/XM66 and XM120 read the code from EEPROM via their download modules. XM50 and EM120
    ''' query it with a serial command and strip the line breaks. If the command gets no answer, the
    ''' previous code is kept. EM120 also ORs the flags reported by its modules and the language
    ''' query into deviceOptions.
    ''' </summary>
    Public Overrides Sub UpdateDeviceInfo()
        Dim info As String = String.Empty
        Select Case typ
            Case ElbeliaDeviceTyp.XM60, ElbeliaDeviceTyp.XM66
                currentSoftwareCode = modDownload_51.modDownload_51_ReadSoftwareFromEeprom
            Case ElbeliaDeviceTyp.XM120
                currentSoftwareCode = modDownload_C161.modDownload_C161_ReadSoftwareFromEeprom
            Case ElbeliaDeviceTyp.XM50
                If modSerialport_SendReceiveCommand("BID2", info, 600, 1) Then
                    currentSoftwareCode = info.Replace(vbNewLine, String.Empty)
                End If
                dryerUnitModul.Update_Info()
            Case ElbeliaDeviceTyp.EM120
                If modSerialport_SendReceiveCommand("BID3", info, 600, 1) Then
                    currentSoftwareCode = info.Replace(vbNewLine, String.Empty)
                    deviceAnswered = True
                End If
                deviceOptions = deviceOptions Or slideInModul.Update_Info
                deviceOptions = deviceOptions Or dryerUnitModul.Update_Info
                ' deviceAnswered is passed as it stands here: true if BID3 answered in this
                ' call, otherwise whatever value it held before.
                deviceOptions = deviceOptions Or modOptions_UpdateLanguageInfo(deviceAnswered)
        End Select
        ' Overrides any deviceAnswered set above: the device counts as responsive exactly when a
        ' software code is known.
        deviceAnswered = (currentSoftwareCode <> String.Empty)
    End Sub



    ''' <summary>
    ''' The 3-character prefix of the device code must match the start of the name passed in. An
    ''' empty code matches any name, because Left(x, 0) is "".
    ''' </summary>
    Function isValidProcessorFile(filename As String) As Boolean
        Dim isValid = ElbeliaDevice.isCompatible(Left(currentSoftwareCode, 3), filename)
        Return isValid
    End Function

    Public Overrides Sub DownloadProcessorFile(data As Object, file As Object)
        Dim fileToDownload = DirectCast(file, BinaryFile)
        ' selectedDevice must be a Dryer here, or the cast throws. XM50 and EM120 use the V850
        ' loader, XM60 and XM66 use the standard 51 loader, and XM120 uses the C161 loader.
        Select Case DirectCast(selectedDevice, Dryer).typ
            Case ElbeliaDeviceTyp.XM50, ElbeliaDeviceTyp.EM120 : modDownload_V850_78K.modDownload_DownloadV850(fileToDownload)
            Case ElbeliaDeviceTyp.XM60, ElbeliaDeviceTyp.XM66 : modDownload_51.modDownload_Download51(fileToDownload, modDownload_51.TDevice51.T_STANDARD)
            Case ElbeliaDeviceTyp.XM120 : modDownload_C161.modDownload_DownloadC161(fileToDownload, False)
        End Select
    End Sub

    Public Overrides Function GetProcessorDownloadFile() As IO.FileInfo
        Dim filename As String
        Dim filedlg_Result As String
        Dim msc As IO.FileInfo = Nothing
        ' Eight characters form the filter pattern, while the online lookup below uses only six.
        Dim softw As String = Left(currentSoftwareCode, 8)

        filename = String.Format(processorSoftware_FileFilter, softw)
        filename &= "|All Files(*.*)|*.*"

        ' The filter keeps "All Files" as a second choice, and isValidProcessorFile is passed so
        ' the dialog can check the chosen name. An empty result means no file was chosen, and
        ' Nothing is returned.
        filedlg_Result = modTools_OpenFileDialog(My.Settings.openFileDlg_mainDevice, filename, AddressOf isValidProcessorFile)
        If filedlg_Result <> String.Empty Then msc = New IO.FileInfo(filedlg_Result)
        Return msc

    End Function
    Public Overrides Function GetProcessorFileOnline() As IO.FileInfo
        Dim filename As String
        filename = modWeb_DownloadFile(Left(currentSoftwareCode, 6))
        If filename = String.Empty Then Return Nothing
        Return New IO.FileInfo(filename)
    End Function

    Public Overrides Function Option_GetOptionFile(deviceOption As TDeviceOptions) As IO.FileInfo
        Dim filename As String
        Dim msc As IO.FileInfo = Nothing

        ' Every bit of deviceOption must be present in deviceOptions. A combined value such as
        ' DRYERUNIT Or SLIDEIN passes this check but matches no Case, so it returns Nothing.
        If (Me.deviceOptions And deviceOption) = deviceOption Then
            filename = String.Empty
            Select Case deviceOption
                Case TDeviceOptions.SLIDEIN : filename = slideInModul.GetFileName(AddressOf isValidSlideInFile)
                Case TDeviceOptions.DRYERUNIT : filename = dryerUnitModul.GetFilename(AddressOf isValidDryerUnitFile)
                Case TDeviceOptions.LANGUAGE : filename = modOptions_GetLanguageFilename()
            End Select
            If filename <> String.Empty Then Return New IO.FileInfo(filename)
        End If
        Return msc
    End Function

    Public Overrides Function Option_GetOptionFileOnline(deviceOption As TDeviceOptions) As IO.FileInfo
        Dim filename As String
        Dim msc As IO.FileInfo = Nothing

        If (Me.deviceOptions And deviceOption) = deviceOption Then
            filename = String.Empty
            Select Case deviceOption
                ' Online lookup covers only the two module options and uses the first 8 characters
                ' of the module's software. LANGUAGE and other options return Nothing.
                Case TDeviceOptions.DRYERUNIT : filename = Left(dryerUnitModul.currentSoftware, 8)
                Case TDeviceOptions.SLIDEIN : filename = Left(slideInModul.currentSoftware, 8)
                Case Else : Return Nothing
            End Select

            filename = modWeb_DownloadFile(filename)
            If filename = String.Empty Then Return Nothing
            Return New IO.FileInfo(filename)
        End If
        Return msc


    End Function
    ''' <summary>
    ''' Same prefix rule as isValidProcessorFile, applied to the dryer unit's software instead of
    ''' the main code.
    ''' </summary>
    Function isValidDryerUnitFile(filename As String) As Boolean
        Return ElbeliaDevice.isCompatible(Left(dryerUnitModul.currentSoftware, 3), filename)
    End Function
    Public Overrides Sub DownloadDryerUnitFile(data As Object, file As Object)
        Dim downloadFile = DirectCast(file, BinaryFile)
        ' The dryer unit is always sent with the 10 MHz setting. OtherDevice instead lets the user
        ' choose the slide-in frequency.
        modDownload_V850_78K.modDownload_Download78K(TExtention.HEATINGUNIT, downloadFile, TSlideinFrequency.MHZ_10)
    End Sub
    Public Overrides Sub DownloadSlideInModul(data As Object, file As Object)
        Dim downloadFile = DirectCast(file, BinaryFile)
        modDownload_V850_78K.modDownload_Download78K(TExtention.SLIDEIN, downloadFile, TSlideinFrequency.MHZ_10)
    End Sub
    Function isValidSlideInFile(filename As String) As Boolean
        Return ElbeliaDevice.isCompatible(Left(slideInModul.currentSoftware, 3), filename)
    End Function

    ''' <summary>
    ''' The first argument is taken as the language options, and the second as the LanguageFile to
    ''' send.
    ''' </summary>
    Public Overrides Sub DownloadLanguageFile(info As Object, file As Object)
        Dim downloadFile = DirectCast(file, LanguageFile)
        Dim startUsingLanguage As TLanguageOptions = info

        modLanguage.modLanguage_Download(downloadFile, startUsingLanguage)
    End Sub
    Public Overrides Sub DownloadLanguageClearAll(file As Object, info As Object)
        ' Shows a marquee while the clear runs, then resets the bar to a finished block state
        ' whether the clear succeeded or failed.
        frmUniversalDownload.Download_InitProgressbar(100, 1, ProgressBarStyle.Marquee)
        frmUniversalDownload.Download_SetStatusLine("Clear all Languages...", True)


        If modLanguage_ClearAll() Then
            frmUniversalDownload.Download_SetStatusLine("All Languages cleared.", True)
        Else
            frmUniversalDownload.Download_SetStatusLine("Error: Could not clear Languages. Retry again.", True)
        End If

        frmUniversalDownload.Download_InitProgressbar(1, 1, ProgressBarStyle.Blocks)

    End Sub

End Class
