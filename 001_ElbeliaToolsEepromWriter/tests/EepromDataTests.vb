Imports System.IO
Imports Elbelia.Tools.EepromWriter
Imports Xunit

''' <summary>
''' Checks that a BID survives a round trip through its text form, how BalanceCodes splits its
''' fields, and which device type a range code selects.
''' </summary>
Public Class BidTests

    <Fact>
    Public Sub BidWrittenByToStringReadsBack()
        ' The constructor takes the code line, the device name, the software and the series
        ' number, in that order.
        Dim bid As New BID("3 650 12345 0 4A 00", "XM 120", "C01-0203", "0815")
        Dim back As BID = BID.FromString(bid.ToString())
        Assert.Equal("XM 120", back.DeviceName)
        Assert.Equal("C01-0203", back.DeviceSoftware)
        Assert.Equal("0815", back.DeviceSeriesNumber)
        Assert.Equal("3 650 12345 0 4A 00", back.DeviceCodes.ToString())
        ' A text with only three lines, lacking the series number, must be rejected with
        ' ArgumentException rather than read with an empty field.
        Assert.Throws(Of ArgumentException)(Function() BID.FromString("3 650 12345 0 4A 00" & vbNewLine & "XM 120" & vbNewLine & "C01-0203"))
    End Sub

    <Fact>
    Public Sub CodesKeepLevelRangeNumberAndHexSenseBits()
        ' Runs of spaces between fields are accepted, the balance number stays text ("A77"), and
        ' the sense bits are read as hex, so "4A" gives &H4A = 74.
        Dim codes As New BalanceCodes("2   310 A77 9 4A 1")
        Assert.Equal(2, codes.Level)
        Assert.Equal(310, codes.rangecode)
        Assert.Equal("A77", codes.balance_nr)
        Assert.Equal(&H4A, codes.sense_bits)
        ' Five fields instead of six are rejected.
        Assert.Throws(Of ArgumentException)(Function() New BalanceCodes("2 310 A77 9 4A"))
    End Sub

    <Fact>
    Public Sub DeviceTypeFollowsTheRangeCode()
        ' These are sample points only: 100, 250 and 999 give Standart, 291 and 99 give
        ' Typ_Unkown, 600 gives Typ_160 and 799 gives Typ_XM120.
        Assert.Equal(TDeviceTyp.Standart, Eeprom.GetDeviceTypeFromBID(New BalanceCodes("1 100 1 0 00 00")))
        Assert.Equal(TDeviceTyp.Typ_Unkown, Eeprom.GetDeviceTypeFromBID(New BalanceCodes("1 291 1 0 00 00")))
        Assert.Equal(TDeviceTyp.Standart, Eeprom.GetDeviceTypeFromBID(New BalanceCodes("1 999 1 0 00 00")))
        Assert.Equal(TDeviceTyp.Typ_160, Eeprom.GetDeviceTypeFromBID(New BalanceCodes("1 600 1 0 00 00")))
        Assert.Equal(TDeviceTyp.Typ_XM120, Eeprom.GetDeviceTypeFromBID(New BalanceCodes("1 799 1 0 00 00")))
        Assert.Equal(TDeviceTyp.Typ_Unkown, Eeprom.GetDeviceTypeFromBID(New BalanceCodes("1 99 1 0 00 00")))
    End Sub
End Class

Public Class EepromDataTests

    ''' <summary>
    ''' Builds 64 bytes as 128 hex digits counting up from first, wrapped with And &amp;HFF. For
    ''' example, Line(960) starts at 960 And 255 = 192, "C0", and ends at "FF", so every data byte
    ''' equals its file offset mod 256.
    ''' </summary>
    Private Shared Function Line(ByVal first As Integer) As String
        Dim hex As String = String.Empty
        For i As Integer = 0 To 63
            hex &= ((first + i) And &HFF).ToString("X2")
        Next
        Return hex
    End Function

    ''' <summary>
    ''' The expected checksum comes from the library itself, computed on the decoded bytes and
    ''' written as two uppercase hex digits.
    ''' </summary>
    Private Shared Function Checksum(ByVal hex As String) As String
        Return EepromString.CalculateChecksum(New EepromString(hex).GetData()).ToString("X2")
    End Function

    ''' <summary>
    ''' Sixteen lines of 64 bytes make the 1024 data bytes, and each line must be accepted with its
    ''' matching checksum.
    ''' </summary>
    Private Shared Function FilledData() As EepromData
        Dim data As New EepromData With {.Bid = New BID("1 250 12345 0 40 00", "EP 2200", "A00-0107", "990011")}
        For block As Integer = 0 To 15
            Assert.True(data.QueueDataLine(Line(block * 64), Checksum(Line(block * 64))))
        Next
        Return data
    End Function

    <Fact>
    Public Sub LineWithWrongChecksumIsNotQueued()
        Dim data As New EepromData
        ' Flipping the lowest bit always gives a different value that still fits in two hex digits
        ' (0..255).
        Dim wrong As String = (CInt("&H" & Checksum(Line(0))) Xor 1).ToString("X2")
        Assert.False(data.QueueDataLine(Line(0), wrong))
        Assert.True(data.QueueDataLine(Line(0), Checksum(Line(0))))
        ' A queued line comes back in lowercase hex, whatever case it was queued in.
        Assert.Equal(Line(0).ToLower(), data.DequeueDataLine())
    End Sub

    <Fact>
    Public Sub SavedFileReadsBackTheBytesAndTheBid()
        ' GetTempFileName creates an empty file, which SaveToFile then overwrites.
        Dim path As String = IO.Path.GetTempFileName()
        Dim err As String = String.Empty
        Assert.True(FilledData().SaveToFile(path, err))

        Dim bytes As Byte() = File.ReadAllBytes(path)
        ' The file holds 1024 data bytes plus five blocks of 16 bytes, so 1104 bytes in all.
        Assert.Equal(1024 + 5 * 16, bytes.Length)
        ' Byte 200 holding 200 shows that the data bytes start at offset 0 of the file.
        Assert.Equal(CByte(200), bytes(200))

        Dim back As New EepromData
        Assert.True(back.ReadDataFromFile(path, err))
        Assert.Equal("990011", back.Bid.DeviceSeriesNumber)
        Assert.Equal(TDeviceTyp.Standart, back.DeviceTyp)
        For block As Integer = 0 To 15
            Assert.Equal(Line(block * 64).ToLower(), back.DequeueDataLine())
        Next

        ' Saved a second time, with a name of 16 characters: the data is still there, and the
        ' name stays a field of its own.
        Dim data As EepromData = FilledData()
        Assert.True(data.SaveToFile(path, err))
        data.Bid = New BID("1 250 12345 0 40 00", "EP 2200 Standard", "A00-0107", "990011")
        ' err is passed as the assert message, so a failed save shows its reason.
        Assert.True(data.SaveToFile(path, err), err)
        Assert.True(back.ReadDataFromFile(path, err), err)
        Assert.Equal("EP 2200 Standard", back.Bid.DeviceName)
        Assert.Equal("990011", back.Bid.DeviceSeriesNumber)
    End Sub

    <Fact>
    Public Sub HeaderLinesAreSkippedAndALongHeaderIsBroken()
        Dim path As String = IO.Path.GetTempFileName()
        Dim err As String = String.Empty
        Assert.True(FilledData().SaveToFile(path, err))
        Dim body As Byte() = File.ReadAllBytes(path)

        ' Header lines start with a space and end in CRLF. They are placed before the saved body
        ' and must be skipped on reading.
        Dim header As Byte() = Text.Encoding.ASCII.GetBytes(" EEPROM" & vbCrLf & " V1" & vbCrLf)
        File.WriteAllBytes(path, header.Concat(body).ToArray())
        Dim back As New EepromData
        Assert.True(back.ReadDataFromFile(path, err))
        Assert.Equal("EP 2200", back.Bid.DeviceName)
        Assert.Equal(Line(0).ToLower(), back.DequeueDataLine())

        ' A header line of this length makes reading fail with a non-empty error text.
        header = Text.Encoding.ASCII.GetBytes(" A header line that is much too long for an eeprom file" & vbCrLf)
        File.WriteAllBytes(path, header.Concat(body).ToArray())
        Assert.False(New EepromData().ReadDataFromFile(path, err))
        Assert.NotEmpty(err)
    End Sub
End Class
