' Models the 490-series terminals, whose internal kind (IBK, ITK or ISK) comes from the first
' three letters of a name the device reports. VerifyConnectedBalance probes the port in three
' ways: a direct #BID, a Smartbox-style reply, then CID at 19200 baud. It returns a status code
' and stores the BID when the device is a 490. UpdateDeviceInfo reads the software from EEPROM,
' then the name through BID2, the loadcell software between BT1 and BT0, and for ISK the Smartbox
' version. The file pickers and download routines use these stored codes.
Imports System.IO
Imports System.IO.Ports
Imports LukeSw.Windows.Forms
Imports Elbelia.Tools
Imports Elbelia.Applications.UniversalDownload.modDeclaration

Public Class Device490
    Inherits ElbeliaDevice

    ''' <summary>
    ''' internTyp of 490er - not user selectable!
    ''' Only used to store if the Device ist a IBK, ITK or ISK.
    ''' </summary>
    Private typ_name As String

    ''' <summary>
    ''' Empty until UpdateDeviceInfo reads a non-empty loadcell code.
    ''' </summary>
    Public ReadOnly Property loadcell_currentSoftware As String
        Get
            Return Me.loadcell_softwareCode
        End Get
    End Property

    'same software for all 490er
    Private Const mainSoftwareCode As String = "X00"
    'always the same loadcell software for the same balancetype
    Private Const loadcell_defaultSoftware As String = "X90-0300"
    Private loadcell_softwareCode As String = String.Empty
    ''' <summary>
    ''' Shared, so ToString gives the same text for every instance whatever its internal kind.
    ''' </summary>
    Public Shared ReadOnly Property name As String
        Get
            Return "IBK\ITK\ISK"
        End Get
    End Property

    Public Property internTyp As T490InternTyp
        Get
            ' Throws when typ_name is unset or does not start with IBK, ISK or ITK.
            Return GetInternTypeFromName(Me.typ_name)
        End Get
        Set(ByVal value As T490InternTyp)
            ' A value other than the three listed leaves typ_name unchanged.
            Select Case value
                Case T490InternTyp.IBK : Me.typ_name = "IBK"
                Case T490InternTyp.ISK : Me.typ_name = "ISK"
                Case T490InternTyp.ITK : Me.typ_name = "ITK"
            End Select
        End Set
    End Property

    Public Sub New(ByVal typ As ElbeliaDeviceTyp, ByVal bid As String)
        ' Options start at NONE; only UpdateDeviceInfo sets them from the BID2 reply.
        MyBase.New(typ, modDeclaration.TDeviceOptions.NONE, False)
        currentSoftwareCode = bid 'set bid as currend version
    End Sub

    Public Shared Function GetInternTypeFromName(ByVal name As String) As T490InternTyp
        ' Only the prefix counts, so any name beginning "ISK" maps to ISK whatever follows.
        Select Case Left(name, 3)
            Case "ISK" : Return T490InternTyp.ISK
            Case "IBK" : Return T490InternTyp.IBK
            Case "ITK" : Return T490InternTyp.ITK
        End Select
        Throw New Exception("The typ of 490er is not defined.")
    End Function

    Private Shared Function GetOptionsFromTyp(ByVal name As String) As modDeclaration.TDeviceOptions
        Dim internTyp As T490InternTyp = GetInternTypeFromName(name)

        ' ISK gets no options; IBK and ITK get the loadcell option. An unknown name throws in
        ' GetInternTypeFromName.
        If internTyp = T490InternTyp.ISK Then
            Return TDeviceOptions.NONE
        Else
            Return TDeviceOptions.LOADCELL
        End If
    End Function

    Public Overrides Function GetInterfaceDefaultString() As String
        ' Same field order as the TInterfaceSetting constructor: baud, data bits, parity, stop
        ' bits, handshake.
        Return "600,7,Even,One,None"
    End Function

    Public Overrides Function ToString() As String
        Return name
    End Function

    ''' <summary>
    ''' Returns 0 when no balance is found or the probe is cancelled, 1 when a 490 answered and its
    ''' BID was stored, and 2 for an ISK behind a Smartbox or a device of another kind.
    ''' </summary>
    Public Function VerifyConnectedBalance() As Integer
        Dim response As String = String.Empty
        Dim devicename As String = String.Empty
        Dim dashResponse As Boolean = False
        Dim smartboxSoftware As String = String.Empty
        Try
            'BT0 = returns are with CR LF
            If modSerialport_SendReceiveCommand("#BID", response, 2000, 3) Then
                If response(0) = "#" Then
                    dashResponse = False
                    Dim lines() As String = response.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                    ' As on the 360, the device name is the third non-empty line without its first
                    ' character.
                    devicename = Mid(lines(2), 2)
                    GoTo success
                Else
                    ' A reply not starting with "#" but longer than 10 characters counts as a
                    ' Smartbox BID; a shorter one falls through to the 19200 baud probe.
                    If response.Length > 10 Then
                        'It is the BID from Smartbox - parse smartboxversion and rawdevicename below
                        dashResponse = True
                        Dim lines() As String = response.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                        ' The version text begins two characters after the first colon of the
                        ' second line, skipping the colon and the character after it.
                        smartboxSoftware = Mid(lines(1), InStr(lines(1), ":") + 2)

                        ' The plain BID command then gets the balance name; its third line is
                        ' taken whole.
                        If modSerialport_SendReceiveCommand("BID", response, 2000, 3) Then
                            lines = response.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                            devicename = lines(2)
                        End If

                        GoTo success
                    End If
                End If
            End If
            'No response for Balance - check in dash mode
            Dim newsetting As New InterfaceForm.TInterfaceSetting(sp.PortName, 19200, 8, Parity.None, StopBits.One, Handshake.None)
            modSerialport_ChangeSettings(newsetting, TPortChangeOptions.None) 'Note: sp is now closed
            ' A CID reply containing "X0X" marks dash mode with no name yet; any other non-empty
            ' reply leads to reading the software from EEPROM.
            If modSerialport_SendReceiveCommand(vbCrLf & "CID", response, 2000, 1) Then
                If response.Contains("X0X") Then
                    dashResponse = True
                    devicename = String.Empty
                ElseIf response <> String.Empty Then
                    dashResponse = False
                    devicename = modDownload_51_ReadSoftwareFromEeprom()
                End If
            End If
            'No Device connected - restore old settings (they have an open handle)
            If devicename = String.Empty Then
                ' Only when nothing was identified are the previous port settings restored; when a
                ' device answered, the port stays at 19200 baud.
                modSerialport_ChangeSettings(newsetting, TPortChangeOptions.Restore)
            End If
        Catch e As CancelException
            Return 0
        Catch ex As Exception
            Dim savedSetting = InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting)
            ' After an unexpected error the saved settings are reapplied and control falls through
            ' to the checks below, which report no balance while the name is still empty.
            savedSetting.AssignToSerialport(sp)
        End Try
success:
        If dashResponse AndAlso devicename.Contains("ISK") Then
            VDialog.Show(My.Forms.frmUniversalDownload, "Cannot download over Smartbox. Please disconnect Smartbox and try again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 2
        End If
        If devicename = String.Empty Then
            VDialog.Show(My.Forms.frmUniversalDownload, "No Balance found on selected Port. Please check your Interface Settings.", "No Device found", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End If

        'Take the BID and verify it!
        Dim ret As ElbeliaDevice = ElbeliaDevice.GetDeviceFromSoftwareVersion(devicename)
        ' ret can be Nothing, and then Equals fails and code 2 is returned; any Device490 matches,
        ' whatever its internal kind.
        If Me.Equals(ret) Then
            Me.currentSoftwareCode = devicename
            Me.deviceAnswered = True
            Return 1
        Else
            Dim msg As String = String.Format("Device Connected on {0} is not a {1}.", sp.PortName, modDeclaration.selectedDevice.ToString)
            VDialog.Show(My.Forms.frmUniversalDownload, msg, "Typ Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 2
        End If
    End Function

    Public Overrides Function Equals(device As Object) As Boolean
        ' Every Device490 equals every other; internal kind and software codes are ignored.
        If Not TypeOf device Is Device490 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' should not be called. not possible to get all information from the 490er.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateDeviceInfo()
        Dim response As String = modDownload_C161_ReadSoftwareFromEeprom()
        ' An empty EEPROM read leaves all fields unchanged.
        If response = String.Empty Then Exit Sub

        Me.currentSoftwareCode = response
        Dim tempDevice As ElbeliaDevice = ElbeliaDevice.GetDeviceFromSoftwareVersion(response)
        ' A software version resolving to another device family stops here, so the type, name and
        ' options stay as they were.
        If TypeOf tempDevice IsNot Device490 Then Exit Sub
        Me.typ = tempDevice.typ 'e.g. -> Set internTyp out of it
        'NOTE: deviceOptions == typ.deviceOptions ?
        response = String.Empty
        If modSerialport_SendReceiveCommand("BID2", response, 1000, 1) Then
            Me.typ_name = response
            ' The BID2 reply is stored whole; its first three letters choose the options, and an
            ' unknown prefix throws out of this method.
            Me.deviceOptions = GetOptionsFromTyp(typ_name)
        Else
            Me.deviceOptions = TDeviceOptions.NONE
        End If
        'Loadcell
        If Me(TDeviceOptions.LOADCELL) Then
            ' BT1 switches reading to the loadcell for the EEPROM read that follows.
            modSerialport_SendLine("BT1")
            response = modDownload_51_ReadSoftwareFromEeprom()
            ' An empty read keeps the loadcell code; BT0 below is still sent.
            If response <> String.Empty Then Me.loadcell_softwareCode = response
        End If
        ' BT0 is sent on every path here, including when the loadcell was not read.
        modSerialport_SendLine("BT0")

        'smartbox version only for ISK Balances (typ_name stays Nothing when BID2 got no answer)
        If Me.typ_name IsNot Nothing AndAlso Me.internTyp = T490InternTyp.ISK Then
            If Not modSerialport_SendReceiveCommand("#BID", response, 1000, 3) Then
                ' An ISK must answer #BID; a missing answer throws instead of leaving the Smartbox
                ' code unset.
                Throw New Exception("ISK Balance cannot query Identifikation from Smartbox.")
            End If
            ' Split on both CR and LF with empty entries removed, so each BID line becomes one
            ' array element.
            Dim bidResponse As String() = response.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Me.smartboxSoftwareCode = modSmartbox_GetSoftwareVersionFromBID(bidResponse)
        End If

    End Sub

    Public Overrides Sub DownloadProcessorFile(ByVal data As Object, ByVal file As Object)
        Dim bFile As BinaryFile = DirectCast(file, BinaryFile)
        ' The Smartbox flag is read from the globally selected device, not from this instance.
        modDownload_DownloadC161(bFile, selectedDevice.isSmartboxConnected)
    End Sub

    Public Overrides Function GetProcessorDownloadFile() As FileInfo
        Dim result As FileInfo = Nothing

        Dim selectedDeviceSoftware As String = Left(currentSoftwareCode, 8)
        ' For a code starting "X00-0100" the dialog shows "Terminal Binary(X00-0100*)|X00-0100*"
        ' plus an All Files entry.
        Dim filenameBase As String = String.Format("Terminal Binary({0}*)|{0}*", selectedDeviceSoftware)
        Dim filter As String = filenameBase & "|All Files(*.*)|*.*"
        Dim file As String = modTools_OpenFileDialog(My.Settings.openFileDlg_mainDevice, filter, AddressOf Me.isValidProcessorFile)
        If file = String.Empty Then Return result
        Return New FileInfo(file)
    End Function

    Public Overrides Function GetProcessorFileOnline() As FileInfo
        Dim filepath = modWeb_DownloadFile(Left(currentSoftwareCode, 6))
        If filepath = String.Empty Then Return Nothing
        Return New FileInfo(filepath)
    End Function

    Public Function isValidProcessorFile(ByVal filename As String) As Boolean
        ' Every file is checked against the fixed "X00" code, not against the connected device's
        ' BID.
        Return isCompatible(mainSoftwareCode, filename)
    End Function

    Public Overrides Function Option_GetOptionFile(ByVal deviceOption As TDeviceOptions) As FileInfo
        Dim result As FileInfo = Nothing

        ' Only the loadcell option has a file; any other option returns Nothing.
        If deviceOption = TDeviceOptions.LOADCELL Then
            Dim selectedDeviceSoftware As String = Left(Me.loadcell_currentSoftware, 8)
            ' Unlike the processor dialog, this filter has no All Files entry.
            Dim filenameBase As String = String.Format("Loadcell Binary({0}*)|{0}*", selectedDeviceSoftware)
            Dim file As String = modTools_OpenFileDialog(My.Settings.openFileDlg_loadcell, filenameBase, AddressOf Me.isValidLoadcellFile)
            If file = String.Empty Then Return result
            Return New FileInfo(file)
        End If

        Return result
    End Function

    Public Overrides Function Option_GetOptionFileOnline(ByVal deviceOption As TDeviceOptions) As FileInfo
        Dim result As FileInfo = Nothing
        If deviceOption = TDeviceOptions.LOADCELL Then
            ' The loadcell lookup uses eight characters of the code, where the processor lookup
            ' uses six.
            Dim filepath = modWeb_DownloadFile(Left(Me.loadcell_currentSoftware, 8))
            If filepath <> String.Empty Then Return New FileInfo(filepath)
        End If
        Return result
    End Function

#Region "Loadcell"

    Public Function isValidLoadcellFile(ByVal filename As String) As Boolean
        ' Loadcell files are matched on eight characters, stricter than the three-character checks
        ' used elsewhere.
        Return isCompatible(Left(Me.loadcell_currentSoftware, 8), filename)
    End Function

    Public Overrides Sub DownloadLoadcellFile(ByVal data As Object, ByVal file As Object)
        Dim bFile As BinaryFile = DirectCast(file, BinaryFile)
        ' The loadcell is flashed through the 51 routine with the loadcell target; the data
        ' argument is not used.
        modDownload_Download51(bFile, TDevice51.T_LOADCELL)
    End Sub

#End Region

End Class
