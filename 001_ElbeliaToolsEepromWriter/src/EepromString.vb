''' <summary>
''' Contains an eepromstring with its checksum
''' </summary>
Public Structure EepromString
  Private data As List(Of Byte)
  Private check_sum As Byte

  ''' <summary>
  ''' creates eepromstring from the devicedata
  ''' </summary>
  ''' <param name="device_data">data to check as string</param>
  Sub New(ByVal device_data As String)
    ' Every two hex characters become one byte, so "0A1F" gives {10, 31}. An odd length leaves one
    ' character for the last pair, and EepromString2Byte cannot read it.
    data = New List(Of Byte)(device_data.Length / 2)
    For position As Integer = 0 To device_data.Length - 1 Step 2
      data.Add(EepromData.EepromString2Byte(Mid(device_data, position + 1, 2)))
    Next
    check_sum = CalculateChecksum(data.ToArray)
  End Sub

  ''' <summary>
  ''' creates eepromstring from the devicedata
  ''' </summary>
  ''' <param name="file_data">data read from file</param>
  Sub New(ByVal file_data() As Byte)
    data = New List(Of Byte)(file_data.Count)
    data.AddRange(file_data)
    ' The checksum is computed from the file bytes themselves, so lines loaded from a file always
    ' carry a matching checksum.
    check_sum = CalculateChecksum(data.ToArray)
  End Sub

#Region "functions"

  ''' <summary>
  ''' returns the ckecksum as byte
  ''' </summary>
  Public Function GetChecksum() As Byte
    Return check_sum
  End Function

  ''' <summary>
  ''' returns the data as byte array
  ''' </summary>
  Public Function GetData() As Byte()
    Return data.ToArray
  End Function
#End Region

#Region "shared functions"
  ''' <summary>
  ''' calculates the checksum of string
  ''' </summary>
  ''' <param name="arr">string to calculate</param>
  ''' <returns>calculated checksum as byte</returns>
  Public Shared Function CalculateChecksum(ByVal arr As Byte()) As Byte
    ' The sum is kept in an Integer and reduced modulo 256. For example, {FF, 02} sums to 101 hex
    ' and gives 01.
    Dim checksum As Integer = 0
    For Each w As Byte In arr
      checksum += w
    Next
    Return checksum And &HFF
  End Function
#End Region

End Structure
