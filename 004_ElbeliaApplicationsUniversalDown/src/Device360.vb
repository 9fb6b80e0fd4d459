' Models the 360-series balances (EP, ES, LX/LS, XB, XM60) for the download tool: the device type
' fixes the default processor code, the file-name filter and the starting option flags.
' VerifyNotRespondingDevice and UpdateDeviceInfo query the balance over the shared serial port and
' store the BID, serial number and confirmed options on the instance. Later calls read that stored
' state. The file pickers and online lookups build their patterns from the stored software codes,
' and the download routines hand the chosen BinaryFile or LanguageFile to the V850, 78K or
' language transfer modules. UpdateDeviceInfo should run before the option methods, because it
' narrows deviceOptions to what the modules actually report.
Imports System.IO
Imports System.IO.Ports
Imports LukeSw.Windows.Forms
Imports Elbelia.Applications.UniversalDownload.modDeclaration
Imports Elbelia.Applications.UniversalDownload.modOptions
Imports Elbelia.Tools
Public Class Device360
    Inherits ElbeliaDevice

    ''' <summary>
    ''' A 360er device normally have the same software Version on its processor as the typ Name on the BID..
    ''' For example: EP has A00-0000, the Device "EP" identify itself on the BID input with "EP". And so on for all other 360 Devices.
    ''' </summary>
    Public ReadOnly Property processor_DefaultsoftwareCode As String
        Get
            ' An unlisted type throws here, so the constructor also throws for any type without a
            ' code, since it reads this property.
            Select Case Me.typ
                Case ElbeliaDeviceTyp.EP : Return "A00-0000"
                Case ElbeliaDeviceTyp.ES : Return "B00-0000"
                Case ElbeliaDeviceTyp.LX_LS : Return "D01-0000"
                Case ElbeliaDeviceTyp.XB : Return "E01-0000"
                Case ElbeliaDeviceTyp.XM60 : Return "C01-0000"
                Case Else
                    Throw New Exception("Try to read a nonexisting Typ for 360.")
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Each 360er Device has its own way to describe its filename.
    ''' Always start with its Typ name then the software version of the processor.
    ''' </summary>
    Public ReadOnly Property processor_FilterString As String
        Get
            ' {0} is filled with the software code. For an EP whose current code starts
            ' "A00-0000", GetProcessorDownloadFile builds "EP Binary(A00-0000*)|A00-0000*", a
            ' dialog entry that shows only files starting with that code.
            Select Case Me.typ
                Case ElbeliaDeviceTyp.EP : Return "EP Binary({0}*)|{0}*"
                Case ElbeliaDeviceTyp.ES : Return "ES Binary({0}*)|{0}*"
                Case ElbeliaDeviceTyp.LX_LS : Return "LX/LS Binary({0}*)|{0}*"
                Case ElbeliaDeviceTyp.XB : Return "XB Binary({0}*)|{0}*"
                Case ElbeliaDeviceTyp.XM60 : Return "XM60 Binary({0}*)|{0}*"
                Case Else
                    Throw New Exception("Try to read a nonexisting Typ for 360.")
            End Select
        End Get
    End Property

    ''' <summary>
    ''' One handler per option; UpdateOptionsInfo queries each one and the matching download and
    ''' file methods use it.
    ''' </summary>
    Private slideInModul As New modOptions.TSlideInModul
    Private draftshieldModul As New TDraftshieldModul
    Private heatingModul As New TDryerUnitModul

    Sub New(ByVal typ As ElbeliaDeviceTyp, Optional ByVal isEichwaage As Boolean = False)
        ' The starting option flags come from the type alone; UpdateDeviceInfo later narrows them
        ' to what the device confirms.
        MyBase.New(typ, GetOptionsFromTyp(typ), False)
        Me.defaultSoftwareCode = Me.processor_DefaultsoftwareCode
        Me.isEichwaage = isEichwaage
    End Sub

    ''' <summary>
    ''' Used when the BID is already known, so the current code starts as the raw BID instead of the
    ''' type default.
    ''' </summary>
    Sub New(ByVal typ As ElbeliaDeviceTyp, ByVal bid As String)
        Me.New(typ, False)
        Me.currentSoftwareCode = bid 'set bid as currend version
    End Sub

    ''' <summary>
    ''' EP gets draftshield, slide-in and language; ES gets only the draftshield; XM60 and EM120 get
    ''' the dryer unit; every other type starts with no options.
    ''' </summary>
    Private Shared Function GetOptionsFromTyp(ByVal typ As ElbeliaDeviceTyp) As modDeclaration.TDeviceOptions

        Select Case typ
            Case ElbeliaDeviceTyp.EP
                Return TDeviceOptions.DRAFTSHIELD Or _
                        TDeviceOptions.SLIDEIN Or TDeviceOptions.LANGUAGE
            Case ElbeliaDeviceTyp.ES
                Return TDeviceOptions.DRAFTSHIELD
            Case ElbeliaDeviceTyp.XM60, ElbeliaDeviceTyp.EM120
                Return TDeviceOptions.DRYERUNIT
            Case Else
                Return TDeviceOptions.NONE
        End Select
    End Function

    Public Overrides Function GetInterfaceDefaultString() As String
        ' Fields in the same order as the TInterfaceSetting constructor used below: baud rate,
        ' data bits, parity, stop bits, handshake.
        Return "9600,7,Even,One,None"
    End Function

    Public Overrides Function ToString() As String
        Return Me.typ.ToString
    End Function

    ''' <summary>
    ''' Check if Balance Responds on Port.
    ''' If not Verify what Device might be Connected on Port.
    ''' </summary>
    Public Function VerifyNotRespondingDevice(ByRef message As String) As ElbeliaDevice
        Dim response As String = String.Empty
        Dim bid As String = String.Empty
        Dim dismantleSmartboxFirst As Boolean = False
        Try
            ' An empty line followed by a buffer read drops any partial input, so the #BID reply
            ' is read from a clean start.
            modSerialport_SendLine("") 'just to be shure..
            modSerialport_ReadAllBytes() 'clear buffer
            If modSerialport_SendReceiveCommand("#BID", response, 1000, 4) Then
                If response(0) = "#" Then
                    ' A reply starting with "#" is split on line breaks; the third non-empty line,
                    ' minus its first character, is taken as the BID.
                    bid = Mid(response.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries)(2), 2)
                End If
            Else
                'Try resend With 19200 badraate for APW5 621 (impossible to read)
                Dim newsettings As New Tools.InterfaceForm.TInterfaceSetting(sp.PortName, 19200, 8, Parity.None, StopBits.One, Handshake.None)
                ' The port is switched to 19200 baud, 8N1, no handshake before sending CID; the
                ' Finally block undoes this.
                modSerialport_ChangeSettings(newsettings, TPortChangeOptions.None)
                If modSerialport_SendReceiveCommand("CID", response, 1000, 1) Then
                    bid = response
                End If
            End If
        Catch e As CancelException
            ' A cancel returns Nothing without a message or dialog, and the Finally block still
            ' restores the port.
            Return Nothing
        Catch ex As Exception
            VDialog.Show(My.Forms.frmUniversalDownload, "Could not open Serialport.", "No Balance found", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            ' Runs on every exit, including the returns in both Catch blocks, so the port always
            ' ends up on the saved user settings.
            Dim setting = Tools.InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting)
            modSerialport_ChangeSettings(setting, TPortChangeOptions.None) 'restore regular settings if changed
        End Try
        If dismantleSmartboxFirst Then
            message = "Download does not work over Smartbox. Disconnect Smartbox and try again."
            Return Nothing
        End If
        ' Only the failure paths write message. A non-empty bid may resolve to any ElbeliaDevice
        ' subtype, not only a Device360.
        If bid = String.Empty Then
            message = "No Balance found on selected Port. Please check your Interface Settings."
            Return Nothing
        End If
        'Take the BID and verify it!
        Return ElbeliaDevice.GetDeviceFromSoftwareVersion(bid)
    End Function

    ''' <summary>
    ''' Two Device360 instances are equal when their types match; serial number and software codes
    ''' are ignored.
    ''' </summary>
    Public Overrides Function Equals(device As Object) As Boolean
        If Not TypeOf device Is Device360 Then Return False
        Return DirectCast(device, Device360).typ = typ
    End Function

    ''' <summary>
    ''' Very basic: The only things that can be read out of a 360er is the Serial number and the BID.
    ''' Everything else was set during Production!
    ''' </summary>
    Public Overrides Sub UpdateDeviceInfo()
        ' The BID reply needs at least four entries: index 2 holds the software code and index 3
        ' the serial number.
        Dim bidResponse As String() = modSerialport_GetBID()
        'serial number und BID müssen ausgelesen werden.
        If bidResponse.Length > 3 Then
            ' Val yields 0 for text that does not start with a number, so a malformed serial entry
            ' becomes 0, not -1.
            Me.serialNumber = Val(bidResponse(3))
            Me.currentSoftwareCode = bidResponse(2)
            Me.deviceAnswered = True
        Else
            Me.serialNumber = -1 'No Balance connected
            Me.currentSoftwareCode = processor_DefaultsoftwareCode
            Me.deviceAnswered = False
        End If

        ' Runs on both paths, so options are re-queried even when the balance did not answer.
        Me.UpdateOptionsInfo()
    End Sub

    Private Sub UpdateOptionsInfo()
        ' info starts at NONE and each module ORs in the flags it reports, so deviceOptions ends
        ' up holding only confirmed options.
        Dim info As TDeviceOptions = TDeviceOptions.NONE
        Try
            If Me.deviceOptions.HasFlag(TDeviceOptions.DRAFTSHIELD) Then
                info = info Or Me.draftshieldModul.Update_Info
            End If
            If Me.deviceOptions.HasFlag(TDeviceOptions.SLIDEIN) Then
                info = info Or Me.slideInModul.Update_Info
            End If
            If Me.deviceOptions.HasFlag(TDeviceOptions.LANGUAGE) Then
                ' The language query gets deviceAnswered, so it always follows the BID read done
                ' just before.
                info = info Or modOptions_UpdateLanguageInfo(Me.deviceAnswered)
            End If
            If Me.deviceOptions.HasFlag(TDeviceOptions.DRYERUNIT) Then
                info = info Or Me.heatingModul.Update_Info
            End If
        Catch ex As Exception
            ' The exception is logged and not rethrown. Flags gathered before the failure are
            ' kept; the failing option and any checked after it are lost.
            modLogging.modLogging_WriteToLog(ex)
        Finally
            ' Because deviceOptions is overwritten here, a later call only queries options still
            ' set, so a dropped flag is not tried again.
            Me.deviceOptions = info
        End Try

    End Sub

    Public Overrides Sub DownloadProcessorFile(ByVal data As Object, ByVal file As Object)
        Dim bFile As BinaryFile = DirectCast(file, BinaryFile)
        ' The processor is written through the V850 routine; the data argument is not used.
        modDownload_V850_78K.modDownload_DownloadV850(bFile)
    End Sub

    ''' <summary>
    ''' Serves as the file dialog's check callback. Files are matched against the first three
    ''' characters of the live BID code; with no responsive device or a short reply, every file
    ''' passes.
    ''' </summary>
    Public Function isValidProcessorFile(ByVal filename As String) As Boolean
        If isDeviceResponsiv Then
            Dim bidResponse As String() = modSerialport_GetBID()
            If bidResponse.Length > 3 Then
                Return isCompatible(Left(bidResponse(2), 3), filename)
            End If
        End If
        Return True
    End Function

    Public Overrides Function GetProcessorDownloadFile() As FileInfo
        Dim result As FileInfo = Nothing

        ' Only the first eight characters of the code go into the filter, e.g. "A00-0000" from a
        ' longer BID string.
        Dim selectedDeviceSoftware As String = Left(currentSoftwareCode, 8)
        Dim filenameBase As String = String.Format(Me.processor_FilterString, selectedDeviceSoftware)
        Dim filter As String = filenameBase & "|All Files(*.*)|*.*"
        ' An empty string means the dialog was cancelled, and Nothing is returned below.
        Dim file As String = modTools_OpenFileDialog(My.Settings.openFileDlg_mainDevice, filter, AddressOf Me.isValidProcessorFile)
        If file = String.Empty Then
            Return result
        End If
        Return New FileInfo(file)
    End Function

    Public Overrides Function GetProcessorFileOnline() As FileInfo
        ' The online lookup uses only the first six characters, e.g. "A00-00" for "A00-0000".
        Dim filepath = modWeb_DownloadFile(Left(currentSoftwareCode, 6))
        If filepath = String.Empty Then Return Nothing
        Return New FileInfo(filepath)
    End Function

    Public Overrides Function Option_GetOptionFile(ByVal deviceOption As TDeviceOptions) As FileInfo
        Dim result As FileInfo = Nothing
        Dim selectedDeviceSoftware As String = String.Empty
        Dim filenameBase As String = String.Empty
        Dim file As String = String.Empty
        ' Each option uses its module's picker with its own compatibility callback; the language
        ' file has no check. An unlisted option leaves file empty and yields Nothing.
        Select Case deviceOption
            Case TDeviceOptions.DRAFTSHIELD : file = draftshieldModul.GetFilename(AddressOf Me.isValidDraftshieldFile)
            Case TDeviceOptions.SLIDEIN : file = slideInModul.GetFileName(AddressOf Me.isValidSlideInModulFile)
            Case TDeviceOptions.LANGUAGE : file = modOptions.modOptions_GetLanguageFilename()
            Case TDeviceOptions.DRYERUNIT : file = heatingModul.GetFilename(AddressOf Me.isValidHeatingUnitFile)
        End Select
        If file = String.Empty Then Return result
        Return New FileInfo(file)
    End Function

    Public Overrides Function Option_GetOptionFileOnline(ByVal deviceOption As TDeviceOptions) As FileInfo
        Dim selectedDeviceSoftware As String = String.Empty
        ' Language files have no online source here; like any unlisted option they leave the code
        ' empty and return Nothing.
        Select Case deviceOption
            Case TDeviceOptions.DRAFTSHIELD : selectedDeviceSoftware = Left(draftshieldModul.currentSoftware, 8)
            Case TDeviceOptions.SLIDEIN : selectedDeviceSoftware = Left(slideInModul.currentSoftware, 8)
            Case TDeviceOptions.DRYERUNIT : selectedDeviceSoftware = Left(heatingModul.currentSoftware, 8)
        End Select
        If selectedDeviceSoftware = String.Empty Then Return Nothing

        Dim filepath = modWeb_DownloadFile(selectedDeviceSoftware)
        If filepath = String.Empty Then Return Nothing
        Return New FileInfo(filepath)
    End Function

#Region "Draftshield"
    Public Function isValidDraftshieldFile(ByVal filename As String) As Boolean
        ' Compares only the first three characters of the draftshield module's software code with
        ' the file name.
        Return isCompatible(Left(draftshieldModul.currentSoftware, 3), filename)
    End Function

    Public Overrides Sub DownloadDraftshield(ByVal data As Object, ByVal file As Object)
        Dim bFile As BinaryFile = DirectCast(file, BinaryFile)
        ' The draftshield is always flashed through the 78K routine at the 10 MHz setting.
        modDownload_Download78K(TExtention.DRAFTSHIELD, bFile, modOptions.TSlideinFrequency.MHZ_10)
    End Sub
#End Region

#Region "Slidein"

    Public Function isValidSlideInModulFile(ByVal filename As String) As Boolean
        Return isCompatible(Left(slideInModul.currentSoftware, 3), filename)
    End Function

    Public Overrides Sub DownloadSlideInModul(ByVal data As Object, ByVal file As Object)
        Dim bFile As BinaryFile = DirectCast(file, BinaryFile)
        Dim frequency As TSlideinFrequency = TSlideinFrequency.MHZ_10
        ' Only the UsbHost_Neu slide-in type runs at 20 MHz; every other slide-in type keeps 10
        ' MHz.
        If slideInModul.Typ = modOptions.TSlideInTyp.UsbHost_Neu Then
            frequency = TSlideinFrequency.MHZ_20
        End If
        modDownload_Download78K(TExtention.SLIDEIN, bFile, frequency)
    End Sub
#End Region

#Region "Language"
    Public Overrides Sub DownloadLanguageFile(ByVal info As Object, ByVal file As Object)
        Dim languageFile As LanguageFile = DirectCast(file, LanguageFile)
        ' info must be a TLanguageOptions, or the cast throws.
        modLanguage.modLanguage_Download(languageFile, DirectCast(info, TLanguageOptions))
    End Sub

    Public Overrides Sub DownloadLanguageClearAll(ByVal file As Object, ByVal info As Object)
        ' Shows a marquee bar while the clear runs, because no progress count is available, then
        ' resets to a finished 1-of-1 block bar.
        frmUniversalDownload.Download_InitProgressbar(100, 1, ProgressBarStyle.Marquee)
        frmUniversalDownload.Download_SetStatusLine("Clear all Languages...", True)
        If modLanguage.modLanguage_ClearAll() Then
            frmUniversalDownload.Download_SetStatusLine("All Languages cleared.", True)
        Else
            frmUniversalDownload.Download_SetStatusLine("Error: Could not clear Languages. Retry again.", True)
        End If
        frmUniversalDownload.Download_InitProgressbar(1, 1, ProgressBarStyle.Blocks)
    End Sub
#End Region

#Region "Dryer Unit"

    Public Function isValidHeatingUnitFile(ByVal filename As String) As Boolean
        ' Same three-character check as the other modules, using the dryer unit's software code.
        Return isCompatible(Left(heatingModul.currentSoftware, 3), filename)
    End Function

    Public Overrides Sub DownloadDryerUnitFile(ByVal data As Object, ByVal file As Object)
        Dim bFile As BinaryFile = DirectCast(file, BinaryFile)
        ' The dryer unit goes through the same 78K routine as the draftshield, with the
        ' HEATINGUNIT target and 10 MHz.
        modDownload_Download78K(TExtention.HEATINGUNIT, bFile, modOptions.TSlideinFrequency.MHZ_10)
    End Sub

#End Region

End Class
