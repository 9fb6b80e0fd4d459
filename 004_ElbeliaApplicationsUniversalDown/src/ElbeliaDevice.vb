' Base type for all detectable devices. It holds the software codes, the responsiveness flag and
' the option bit set that subclasses and serial probes fill in. Shared helpers map a software code
' prefix to a concrete device class, probe a device that ignores the normal query, and compare
' file names with software prefixes. Optional downloads throw unless a subclass overrides them,
' while the abstract members force every device to provide equality, processor file selection and
' option file selection.
Imports Elbelia.Tools

Public MustInherit Class ElbeliaDevice
    Friend defaultSoftwareCode As String = String.Empty
    ''' <summary>
    ''' Exposed through deviceSoftwareVersion only while deviceAnswered is true, so a stale code
    ''' reads as empty for an unresponsive device.
    ''' </summary>
    Friend currentSoftwareCode As String = String.Empty
    ''' <summary>
    ''' Any non-empty value makes isSmartboxConnected true.
    ''' </summary>
    Friend smartboxSoftwareCode As String = String.Empty

    Friend deviceAnswered As Boolean = False
    Friend serialNumber As Integer = 0

    Friend deviceOptions As modDeclaration.TDeviceOptions = modDeclaration.TDeviceOptions.NONE
    Friend typ As ElbeliaDeviceTyp
    Friend isEichwaage As Boolean = False


    Public MustOverride Overrides Function ToString() As String
    Public MustOverride Function GetInterfaceDefaultString() As String
    Public MustOverride Sub UpdateDeviceInfo()

    ReadOnly Property options As modDeclaration.TDeviceOptions
        Get
            Return deviceOptions
        End Get
    End Property

    ''' <summary>
    ''' True only when every bit of specificOption is set. For example, with DRYERUNIT Or SLIDEIN
    ''' set, asking for DRYERUNIT gives True. Asking for NONE always gives True because 0 And x is
    ''' 0.
    ''' </summary>
    Default ReadOnly Property isOptionAvailable(specificOption As modDeclaration.TDeviceOptions) As Boolean
        Get
            Return ((specificOption And deviceOptions) = specificOption)
        End Get
    End Property

    ReadOnly Property deviceSoftwareVersion As String
        Get
            If isDeviceResponsiv Then Return currentSoftwareCode
            Return String.Empty
        End Get
    End Property
    ReadOnly Property isSmartboxConnected As Boolean
        Get
            Return (smartboxSoftwareCode <> String.Empty)
        End Get
    End Property

    ReadOnly Property isDeviceResponsiv As Boolean
        Get
            Return deviceAnswered
        End Get
    End Property

    Public Sub New(typ As ElbeliaDeviceTyp, options As modDeclaration.TDeviceOptions, Optional eichwaage As Boolean = False)

        deviceOptions = options
        Me.typ = typ
        isEichwaage = eichwaage
    End Sub

    ''' <summary>
    ''' Only the first three characters choose the class. An empty code gives Nothing, and any
    ''' unknown prefix gives an OtherDevice. The same type can come from different prefixes and
    ''' classes: "C01" gives a Device360 XM60, while "N50" gives a Dryer XM60.
    ''' </summary>
    Public Overloads Shared Function GetDeviceFromSoftwareVersion(bid As String) As ElbeliaDevice
        Dim device As ElbeliaDevice = Nothing
        Dim bid_Start As String
        Dim eichwaage As Boolean
        If bid = String.Empty Then
            device = Nothing
        Else
            bid_Start = Left(bid, 3)
            If bid_Start = "A00" Then
                ' The tenth character decides the eichwaage flag, so an "A00" code must be at
                ' least 10 characters long.
                eichwaage = (bid(9) = "E")
                device = New Device360(ElbeliaDeviceTyp.EP, eichwaage)
            ElseIf bid_Start = "B00" Then
                device = New Device360(ElbeliaDeviceTyp.ES, False)
            ElseIf bid_Start = "D01" Then
                device = New Device360(ElbeliaDeviceTyp.LX_LS, False)
            ElseIf bid_Start = "E01" Then
                device = New Device360(ElbeliaDeviceTyp.XB, False)
            ElseIf bid_Start = "C01" Then
                device = New Device360(ElbeliaDeviceTyp.XM60, False)

            ElseIf bid_Start = "C00" Then
                device = New Dryer(ElbeliaDeviceTyp.XM50)
            ElseIf bid_Start = "N50" Then
                device = New Dryer(ElbeliaDeviceTyp.XM60)
            ElseIf bid_Start = "T00" Then
                device = New Dryer(ElbeliaDeviceTyp.XM120)
            ElseIf bid_Start = "A40" Then
                device = New Dryer(ElbeliaDeviceTyp.EM120)
            ElseIf bid_Start = "N01" OrElse bid_Start = "N11" Then
                device = New Device320(ElbeliaDeviceTyp.XB)
            ElseIf bid_Start = "V00" OrElse bid_Start = "V10" Then
                device = New Device320(ElbeliaDeviceTyp.XR)
            ElseIf bid_Start = "N00" OrElse bid_Start = "N10" Then
                device = New Device320(ElbeliaDeviceTyp.XT)
            ElseIf bid_Start = "X00" Then
                device = New Device490(ElbeliaDeviceTyp.IBK_ITK_ISK, bid)
            ElseIf bid_Start = "X0X" Then
                device = New Smartbox(bid)
            Else
                device = New OtherDevice()
            End If

        End If
        Return device
    End Function

    ''' <summary>
    ''' The port is switched to 19200 baud, 8N1, and a bare CR is sent. After 100 ms the input is
    ''' drained so any reply to the CR cannot be mistaken for the CID answer. The result sits at
    ''' index 2 of a four-element array, the same place VerifyConnectedBalance reads the code from a
    ''' BID reply.
    ''' </summary>
    Public Overloads Shared Function CheckNotRespondingDevice(ByRef message As String, Optional ByRef bid As String() = Nothing) As ElbeliaDevice
        'NotRespondingDevice detected
        ReDim bid(-1)
        message = String.Empty
        Dim info As String = String.Empty
        Dim info_setting = New InterfaceForm.TInterfaceSetting(sp.PortName, 19200, 8, IO.Ports.Parity.None, IO.Ports.StopBits.One, IO.Ports.Handshake.None)

        modSerialport_ChangeSettings(info_setting, modSerialport.TPortChangeOptions.None)
        'Try CR
        modTools.delay_ms(10)
        modSerialport_SendLine(vbCr)
        'Try CID
        'Clear input buffer
        modTools.delay_ms(100)
        modSerialport_ReadAllBytes()

        If modSerialport_SendReceiveCommand("CID", info, 1500, 1) Then
            ' A reply containing "X0X" is used directly as the code, which maps to a Smartbox. Any
            ' other non-empty reply triggers an EEPROM read through the 51 download module to get
            ' the real code.
            If info.Contains("X0X") Then
                bid = {"", "", info, ""}
            ElseIf info <> String.Empty Then
                bid = {"", "", modDownload_51.modDownload_51_ReadSoftwareFromEeprom, ""}
            End If
            Return ElbeliaDevice.GetDeviceFromSoftwareVersion(bid(2))

        Else

            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Compares referenceSoftware with the same number of leading characters of currentSoftware,
    ''' case-sensitively. For example, "C00" against "C00ABC.bin" gives True and against
    ''' "c00ABC.bin" gives False. An empty reference matches everything.
    ''' </summary>
    Public Overloads Shared Function isCompatible(referenceSoftware As String, currentSoftware As String) As Boolean
        Return (StrComp(referenceSoftware, Left(currentSoftware, referenceSoftware.Length), CompareMethod.Binary) = 0)
    End Function


    Public Function GetDeviceState() As modDeclaration.TDeviceState
        Dim ret As String = String.Empty
        If modSerialport_SendReceiveCommand("STATE", ret, 1000, 1) Then
            If ret.IndexOf("STATE") >= 0 Then
                ' Mid from position 7 drops the first six characters ("STATE" plus a separator),
                ' and the first remaining field is read as hex. For example, "STATE 1F" gives &H1F
                ' = 31.
                Dim stateFields = Mid(ret, 7).Split(New String() {" ", vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
                Dim retByte As Byte = CByte("&H" & stateFields(0))
                Return retByte
            End If
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' These optional downloads throw unless a subclass supports them, so callers should offer them
    ''' only for devices that override them.
    ''' </summary>
    Public Overridable Sub DownloadDryerUnitFile(data As Object, file As Object)
        Throw New Exception(My.Resources.TEXT_OVERRIDE_IN_SUBCLASS)
    End Sub
    Public Overridable Sub DownloadSlideInModul(data As Object, file As Object)
        Throw New Exception(My.Resources.TEXT_OVERRIDE_IN_SUBCLASS)
    End Sub
    Public Overridable Sub DownloadDraftshield(data As Object, file As Object)
        Throw New Exception(My.Resources.TEXT_OVERRIDE_IN_SUBCLASS)
    End Sub
    Public Overridable Sub DownloadLoadcellFile(data As Object, file As Object)
        Throw New Exception(My.Resources.TEXT_OVERRIDE_IN_SUBCLASS)
    End Sub
    Public Overridable Sub DownloadLanguageFile(file As Object, info As Object)
        Throw New Exception(My.Resources.TEXT_OVERRIDE_IN_SUBCLASS)
    End Sub
    Public Overridable Sub DownloadLanguageClearAll(file As Object, info As Object)
        Throw New Exception(My.Resources.TEXT_OVERRIDE_IN_SUBCLASS)
    End Sub

    Public MustOverride Overrides Function Equals(ByVal obj As Object) As Boolean
    Public MustOverride Sub DownloadProcessorFile(data As Object, file As Object)
    Public MustOverride Function GetProcessorDownloadFile() As IO.FileInfo
    Public MustOverride Function GetProcessorFileOnline() As IO.FileInfo
    Public MustOverride Function Option_GetOptionFile(deviceOption As modDeclaration.TDeviceOptions) As IO.FileInfo
    Public MustOverride Function Option_GetOptionFileOnline(deviceOption As modDeclaration.TDeviceOptions) As IO.FileInfo
End Class
