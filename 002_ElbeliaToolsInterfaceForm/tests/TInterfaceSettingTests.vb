Imports System.IO.Ports
Imports Elbelia.Tools.InterfaceForm
Imports Xunit

''' <summary>
''' Covers the text form of a port setting, its equality and copying, and how it is applied to and
''' read from a SerialPort.
''' </summary>
Public Class TInterfaceSettingTests

    <Fact>
    Public Sub StoredTextReadsBackWithAllSixFields()
        Dim stored As String = Nothing
        ' The constructor order is name, baudrate, databits, parity, stopbits, handshake.
        Dim setting As New TInterfaceSetting("/dev/ttyUSB0", 19200, 7, Parity.Even, StopBits.Two, Handshake.XOnXOff)
        ' The text is written into the ByRef argument as six comma-separated fields, with the
        ' enums given by their names.
        setting.StoreToApplication(stored)
        Assert.Equal("/dev/ttyUSB0,19200,7,Even,Two,XOnXOff", stored)

        Dim back As TInterfaceSetting = TInterfaceSetting.AssignFromString(stored)
        Assert.Equal(setting, back)
        Assert.Equal(7, back.databits)
    End Sub

    <Fact>
    Public Sub WrongFieldCountGivesEmptySettingThatNoPortTakes()
        ' Five fields do not throw. They give an empty setting (name Nothing, baudrate 0), which
        ' AssignToSerialport then refuses.
        Dim s As TInterfaceSetting = TInterfaceSetting.AssignFromString("COM1,9600,8,None,One")
        Assert.Null(s.name)
        Assert.Equal(0, s.baudrate)
        Assert.False(s.AssignToSerialport(New SerialPort("COM7")))
        ' Six fields with "none" in lowercase throw, so the enum names must match in case.
        Assert.Throws(Of ArgumentException)(Function() TInterfaceSetting.AssignFromString("COM1,9600,8,none,One,None"))
    End Sub

    <Fact>
    Public Sub EqualsComparesTheFieldsAndCopyIsIndependent()
        Dim a As New TInterfaceSetting("COM1", 9600, 8, Parity.None, StopBits.One, Handshake.None)
        ' The copy is a separate instance: changing b later leaves a at 9600 and 8 data bits.
        Dim b As TInterfaceSetting = TInterfaceSetting.Copy(a)
        Assert.True(a.Equals(b))
        b.databits = 7
        Assert.False(a.Equals(b))
        b.databits = 8
        b.baudrate = 57600
        Assert.False(a.Equals(b))
        Assert.Equal(9600, a.baudrate)
    End Sub

    <Fact>
    Public Sub AssignToClosedPortSetsAllValuesAndKeepsItClosed()
        Dim port As New SerialPort()
        Dim s As New TInterfaceSetting("/dev/ttyS9", 57600, 7, Parity.Odd, StopBits.Two, Handshake.RequestToSend)
        ' Assigning to a port that was never opened succeeds and leaves it closed, and reading the
        ' port back gives an equal setting.
        Assert.True(s.AssignToSerialport(port))
        Assert.False(port.IsOpen)
        Assert.Equal(s, TInterfaceSetting.CopyFromSerialport(port))
        Assert.Equal(7, port.DataBits)
    End Sub
End Class

Public Class FrmInterfaceTests

    <Fact>
    Public Sub PortsSortByTheirNumber()
        Dim names As String() = {"COM10", "COM9", "COM2", "COM1"}
        ' The comparer sorts by the number, where plain string order would place "COM10" before
        ' "COM2".
        Array.Sort(names, New frmInterface.PortNameComparer)
        Assert.Equal({"COM1", "COM2", "COM9", "COM10"}, names)
    End Sub

    <Fact>
    Public Sub DataBitsAreFiveToEightAndBaudratesPositive()
        ' Using disposes the dialog. The bounds are checked at 4, 5, 8 and 9 data bits and at
        ' baudrates 0 and 600.
        Using dlg As New frmInterface
            Assert.False(dlg.CheckDatabitsValid(4))
            Assert.True(dlg.CheckDatabitsValid(5))
            Assert.True(dlg.CheckDatabitsValid(8))
            Assert.False(dlg.CheckDatabitsValid(9))
            Assert.False(dlg.CheckBaudrateValid(0))
            Assert.True(dlg.CheckBaudrateValid(600))
        End Using
    End Sub

    <Fact>
    Public Sub ControlsClampDataBitsAndMapUnknownHandshakeToNone()
        Using dlg As New frmInterface
            ' The returned setting is what the controls show: baudrate 0 becomes DEFAULT_BAUDRATE,
            ' 9 data bits show as 8, and an unlisted handshake shows as None.
            Dim shown As TInterfaceSetting = dlg.AssignSettingsToControl(New TInterfaceSetting("NOPORT", 0, 9, Parity.Even, StopBits.One, Handshake.RequestToSendXOnXOff))
            Assert.Equal(frmInterface.DEFAULT_BAUDRATE, shown.baudrate)
            Assert.Equal(8, shown.databits)
            Assert.Equal(Handshake.None, shown.handshake)
        End Using
    End Sub
End Class
