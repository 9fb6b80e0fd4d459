' Holds one set of serial port settings as a value type and moves them between a SerialPort, a
' comma-separated string and other instances. CopyFromSerialport captures a port's current
' settings, and AssignToSerialport applies them, reopening the port only if it was open before.
' StoreToApplication writes the six fields in the same order that AssignFromString reads them
' back. Equality compares all six fields, while ToString shows only the port name.
Imports System.IO.Ports

Public Structure TInterfaceSetting
    Implements IDisposable
    Public name As String
    Public baudrate As Integer
    Public databits As Integer
    Public parity As System.IO.Ports.Parity
    Public stopbits As System.IO.Ports.StopBits
    Public handshake As System.IO.Ports.Handshake

    Public Sub New( _
        ByVal portname As String, _
        ByVal baudrate As Integer, _
        ByVal databits As Integer, _
        ByVal parity As System.IO.Ports.Parity, _
        ByVal stopbits As System.IO.Ports.StopBits, _
        ByVal handshake As System.IO.Ports.Handshake)
        Me.name = portname
        Me.baudrate = baudrate
        Me.databits = databits
        Me.parity = parity
        Me.stopbits = stopbits
        Me.handshake = handshake
    End Sub

    ''' <summary>
    ''' Read Settings from given Serialport and copy them to new structure
    ''' </summary>
    Public Shared Function CopyFromSerialport(ByVal sp As SerialPort) As TInterfaceSetting
        If sp Is Nothing Then Throw New ArgumentNullException("sp", "Serialport cannot be nothing.")
        Dim s As New TInterfaceSetting
        s.name = sp.PortName
        s.baudrate = sp.BaudRate
        s.databits = sp.DataBits
        s.parity = sp.Parity
        s.stopbits = sp.StopBits
        s.handshake = sp.Handshake
        CopyFromSerialport = s
    End Function

    ''' <summary>
    ''' Assign this interface settings to the given serialport
    ''' </summary>
    ''' <returns>True, when setting was successfull</returns>
    Function AssignToSerialport(ByVal sp As SerialPort) As Boolean
        ' In VB a string compared with Nothing is also equal when empty, so an unnamed setting
        ' returns False without touching the port.
        If name = Nothing Then Return False

        ' first, create an interface setting to use as revert setting, in case
        ' an error appears during opening the new port
        Dim revertInterface As TInterfaceSetting = CopyFromSerialport(sp)

        ' make a copy of the serialport's isopen state, 
        Dim wasOpen As Boolean = sp.IsOpen()
        ' The port is closed before PortName and the other properties are set, because SerialPort
        ' does not allow its port name to change while it is open.
        If wasOpen Then sp.Close()
        sp.PortName = name
        sp.BaudRate = baudrate
        sp.DataBits = databits
        sp.Parity = parity
        sp.StopBits = stopbits
        sp.Handshake = handshake

        ' A port that was closed stays closed, so True here only means the values were assigned,
        ' not that the port could open with them.
        If wasOpen Then
            Try
                sp.Open()
            Catch ex As Exception
                ' Revert setting to before state and re-open
                revertInterface.AssignToSerialport(sp)
                sp.Open()
                Return False
            End Try
        End If

        Return True

    End Function

    Shared Function AssignFromString(ByVal str As String) As TInterfaceSetting
        Dim s As New TInterfaceSetting
        Dim parts() As String = Split(str, ",")
        ' For example, "COM3,9600,8,None,One,None" gives six parts. Val turns a non-numeric part
        ' into 0, and Enum.Parse throws on an unknown name. Any other count of parts returns the
        ' default structure, whose name is Nothing.
        If parts.Length = 6 Then
            s.name = parts(0)
            s.baudrate = Val(parts(1))
            s.databits = Val(parts(2))
            s.parity = CType([Enum].Parse(GetType(Parity), parts(3)), System.IO.Ports.Parity)
            s.stopbits = CType([Enum].Parse(GetType(StopBits), parts(4)), System.IO.Ports.StopBits)
            s.handshake = CType([Enum].Parse(GetType(Handshake), parts(5)), System.IO.Ports.Handshake)
        Else
            s = Nothing
        End If
        Return s
    End Function

    Sub StoreToApplication(ByRef storeTo As String)
        ' Enum values are written as names, for example "COM3,115200,8,Even,One,None", so the
        ' string can be parsed by AssignFromString.
        storeTo = String.Format("{0},{1},{2},{3},{4},{5}", _
            name, _
            baudrate.ToString, _
            databits.ToString, _
            parity.ToString, _
            stopbits.ToString, _
            handshake.ToString)
    End Sub

    Public Shared Function Copy(ByVal settings As TInterfaceSetting) As TInterfaceSetting
        Copy = New TInterfaceSetting(settings.name, settings.baudrate, settings.databits, settings.parity, settings.stopbits, settings.handshake)
    End Function

    ''' <summary>
    ''' With And, every comparison runs, and a Nothing name throws.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As System.Object) As Boolean
        ' CType throws if obj is not a TInterfaceSetting.
        Dim s As TInterfaceSetting = CType(obj, TInterfaceSetting)
        Dim result As Boolean = True
        result = result And Me.name.Equals(s.name)
        result = result And Me.baudrate.Equals(s.baudrate)
        result = result And Me.databits.Equals(s.databits)
        result = result And Me.parity.Equals(s.parity)
        result = result And Me.stopbits.Equals(s.stopbits)
        result = result And Me.handshake.Equals(s.handshake)
        Equals = result
    End Function

    Public Overrides Function ToString() As String
        ' Only the port name is returned, so two settings that differ in other fields look the
        ' same when displayed.
        ToString = name
    End Function


    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Each enum field goes back to its zero value, which is the None member in Parity,
        ' StopBits and Handshake.
        name = Nothing
        baudrate = 0
        databits = 0
        parity = Nothing
        stopbits = Nothing
        handshake = Nothing
    End Sub
End Structure
