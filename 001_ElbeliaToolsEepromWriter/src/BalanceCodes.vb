''' <summary>
''' contains the balance codes
''' </summary>
Public Structure BalanceCodes
  Dim Level As Integer
  Dim rangecode As Integer
  Dim balance_nr As String
  Dim sense_bits As Integer

  ''' <summary>
  ''' Constructor which builds the codes from the first bid line
  ''' </summary>
  ''' <param name="bid_line_1">first line of the bid</param>
  Public Sub New(ByVal bid_line_1 As String)
    ' Runs of spaces count as one separator. At least six fields are required, but only fields 0,
    ' 1, 2 and 4 are kept.
    Dim splitted_str() As String = bid_line_1.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)
    If splitted_str.Length < 6 Then Throw New ArgumentException("Parameter incorret. Missing Spaces for separating diffrent Codes.", "first_line")
    Level = Val(splitted_str(0))
    rangecode = Val(splitted_str(1))
    balance_nr = splitted_str(2)
    ' The "&H" prefix makes Val read field 4 as hex, so "4A" gives 74.
    sense_bits = Val("&H" & splitted_str(4))
  End Sub

  Public Overrides Function ToString() As String
    ' The fourth and sixth fields are written as fixed "0" and "00", and the sense bits as two
    ' uppercase hex digits. For example, 74 is written as "4A".
    Return String.Format("{0} {1} {2} 0 {3:X2} 00", _
                         Level, rangecode, balance_nr, sense_bits)
  End Function

End Structure

Partial Public Class BID
  Private balance_codes As BalanceCodes
  Private balance_name As String
  Private software_code As String
  Private seriesNumber As String

  ''' <summary>
  ''' Builds the bid from its four lines: codes, name, software code and serial number
  ''' </summary>
  Public Sub New(ByVal codes_line As String, ByVal name As String, ByVal software As String, ByVal series_number As String)
    balance_codes = New BalanceCodes(codes_line)
    balance_name = name
    software_code = software
    seriesNumber = series_number
  End Sub

  ''' <summary>
  ''' contains the device codes
  ''' </summary>
  Public ReadOnly Property DeviceCodes() As BalanceCodes
    Get
      Return balance_codes
    End Get
  End Property

  Public ReadOnly Property DeviceName() As String
    Get
      Return balance_name
    End Get
  End Property

  ''' <summary>
  ''' contains the deivce softwareversion
  ''' </summary>
  Public ReadOnly Property DeviceSoftware() As String
    Get
      Return software_code
    End Get
  End Property

  ''' <summary>
  ''' contains the device serienumber
  ''' </summary>
  Public ReadOnly Property DeviceSeriesNumber() As String
    Get
      Return seriesNumber
    End Get
  End Property

  Public Overrides Function ToString() As String
    Dim format As String = "{0}" & vbNewLine & _
                           "{1}" & vbNewLine & _
                           "{2}" & vbNewLine & _
                           "{3}" & vbNewLine
    ' Each part ends with its own line break, so the result splits back into four lines in
    ' FromString.
    Return String.Format(format, balance_codes, balance_name, software_code, seriesNumber)
  End Function

  ''' <summary>
  ''' decodes the bid from string
  ''' </summary>
  ''' <param name="bid_string">string to decode</param>
  ''' <returns>BID Structure</returns>
  Public Shared Function FromString(ByVal bid_string As String) As BID
    ' Splitting on CRLF drops empty lines. Lines after the fourth are ignored.
    Dim splitted_str() As String = bid_string.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
    If splitted_str.Length < 4 Then Throw New ArgumentException("Parameter incorret. Two less lines for decoding BID.", "bid_string")
    Return New BID(splitted_str(0), splitted_str(1), splitted_str(2), splitted_str(3))
  End Function

End Class
