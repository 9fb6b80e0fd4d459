' Reads an S-record text file line by line. It turns the S0 header into a name string and the S3
' data records into fixed-size SRecPacket objects, which callers then walk with For Each.
' Contiguous S3 records are gathered into one section. A gap in addresses, or a section end that
' reaches the top 16 bytes of the 32-bit space, cuts the section into packets through
' CreatePacketsFromSection. The section state lives in Static locals, so it carries from one
' record to the next for the lifetime of the instance, and all parsing happens in the constructor.
Option Strict On
Option Explicit On
Option Infer Off
Imports Microsoft.VisualBasic.FileIO
Public Class SRecFile
    Implements System.Collections.Generic.IEnumerable(Of SRecPacket)

    Private m_packets As List(Of SRecPacket) = New List(Of SRecPacket)
    ''' <summary>
    ''' Largest number of data bytes per packet; each packet is padded up to this size.
    ''' </summary>
    Private m_packetSize As Integer

    ''' <summary>
    ''' Text decoded from the S0 header record; it stays empty when the file has none.
    ''' </summary>
    Private m_fileInfo As String = String.Empty

    Public Sub New(ByRef file As BinaryFile, ByVal packetSize As Integer)
        ' Must be set before parsing, because CreatePacketsFromSRecFile splits sections with it.
        m_packetSize = packetSize
        CreatePacketsFromSRecFile(file)
    End Sub

    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of SRecPacket) Implements System.Collections.Generic.IEnumerable(Of SRecPacket).GetEnumerator
        Return m_packets.GetEnumerator
    End Function

    Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function


    ''' <summary>
    ''' Any exception ends parsing and is passed on to the caller.
    ''' </summary>
    Private Sub CreatePacketsFromSRecFile(ByVal file As BinaryFile)
        Try
            Dim currentline As String

            Dim parser As TextFieldParser = New TextFieldParser(file.FullFilename)
            parser.TextFieldType = FieldType.Delimited

            Do While Not parser.EndOfData
                currentline = parser.ReadLine
                If Not currentline.StartsWith("S") Then
                    'Dontcare
                Else
                    ' The second character selects the record type; only S0 and S3 are acted on,
                    ' and any other type digit leaves the line unused.
                    Dim typ As Integer = Convert.ToInt32(currentline(1), 10)

                    Select Case typ
                        Case 0 'Header
                            Dim len As String
                            Dim val As String
                            Dim numVal As Integer
                            len = currentline.Substring(2, 2)
                            Dim cntBytes As Integer
                            cntBytes = Convert.ToInt32(len, 16)
                            ' The count covers the 2 address bytes and the checksum, so 3 is taken
                            ' off; a count of 0F hex gives 12 name bytes, read from character 8 so
                            ' that the 4 address characters are skipped.
                            cntBytes -= 3

                            Dim downloadName As String = String.Empty
                            Dim j As Integer

                            For j = 8 To 8 + cntBytes * 2 - 1 Step 2
                                val = currentline.Substring(j, 2)
                                numVal = Convert.ToInt32(val, 16)
                                downloadName &= ChrW(numVal)
                            Next
                            m_fileInfo = downloadName

                        Case 3 'Daten
                            Dim val As String
                            Dim numVal As Byte
                            Dim adr As String
                            Dim iAdr As Integer

                            adr = currentline.Substring(4, 8)
                            iAdr = Convert.ToInt32(adr, 16)

                            Dim cntData As Integer
                            ' For S3 the count covers a 4-byte address, the data and a 1-byte
                            ' checksum; a count of 15 hex (21) gives 16 data bytes, read as 32 hex
                            ' characters from character 12, and the checksum is not read.
                            cntData = Convert.ToInt32(currentline.Substring(2, 2), 16) - 4 - 1

                            Dim data As List(Of Byte) = New List(Of Byte)

                            Dim i As Integer
                            For i = 12 To 12 + cntData * 2 - 1 Step 2
                                val = currentline.Substring(i, 2)
                                numVal = Convert.ToByte(val, 16)
                                data.Add(numVal)
                            Next

                            ' These keep the current section across records: its start address,
                            ' the address just past its last byte, and its bytes; -1 marks that no
                            ' S3 record has been seen yet.
                            Static currentStartAddress As Integer = -1
                            Static lastSectionEndAddress As Integer = 0
                            Static currentSection As List(Of Byte) = New List(Of Byte)


                            If currentStartAddress = -1 Then
                                currentStartAddress = iAdr
                                lastSectionEndAddress = iAdr
                            End If

                            ' A record that does not begin where the previous one ended starts a
                            ' new section; records at 1000 hex and 1010 hex with 16 bytes each
                            ' join, while a next one at 2000 hex first turns the collected section
                            ' into packets, which also empties the list.
                            If lastSectionEndAddress <> iAdr Then
                                'neue section
                                'packets erstellen vor updaten von currentstartaddress
                                CreatePacketsFromSection(currentSection, currentStartAddress)
                                currentSection.Clear()
                                currentStartAddress = iAdr
                            End If

                            ' Addresses from 80000000 hex on are negative as Integer, so the last
                            ' page (above FFFFFF00 hex) is the range from -255 to -1.
                            If iAdr > &HFFFFFF00 AndAlso iAdr < 0 Then
                                Static foundEnd As Boolean = False
                                If Not foundEnd Then
                                    foundEnd = True
                                    ' Only for the first record in the top page: the section
                                    ' restarts at FFFFFF00 hex and is filled with FF bytes up to
                                    ' the record's address, so a record at FFFFFF80 hex gets 128
                                    ' padding bytes.
                                    currentStartAddress = &HFFFFFF00
                                    For k As Integer = &HFFFFFF00 To iAdr - 1
                                        currentSection.Add(&HFF)
                                    Next
                                End If
                            End If

                            'data adden
                            currentSection.AddRange(data.ToArray)
                            ' The next record joins this section only if it starts at this
                            ' address.
                            lastSectionEndAddress = iAdr + cntData

                            ' Once a section's end lies within the last 16 bytes of the address
                            ' space or wraps to 0, it is cut into packets at once; a section
                            ' ending lower is packeted only when a later record leaves a gap.
                            If lastSectionEndAddress > &HFFFFFFF0 AndAlso lastSectionEndAddress <= 0 Then
                                CreatePacketsFromSection(currentSection, currentStartAddress)
                            End If

                        Case 7 'Ende
                    End Select
                End If
            Loop
            parser.Close()
        Catch ex As Exception
            ' The caught exception is kept as InnerException and the file name is added to the
            ' message.
            Throw New Exception("Could not read S-record file " & file.FullFilename & ".", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cuts the section into packets of m_packetSize bytes, starting at startAddress and advancing
    ''' by the bytes taken, with Finish padding the last one with FF; 600 bytes at 1000 hex with
    ''' size 256 give packets at 1000, 1100 and 1200 hex, the last with 88 data bytes. The section
    ''' is emptied through ByRef, and because the loop tests at the end, an empty section still
    ''' yields one all-FF packet.
    ''' </summary>
    Private Sub CreatePacketsFromSection(ByRef section As List(Of Byte), ByVal startAddress As Integer)
        Dim address As Integer = startAddress

        Do
            Dim bytesToRead As Integer = m_packetSize
            If (section.Count < bytesToRead) Then
                bytesToRead = section.Count
            End If
            Dim bytes() As Byte = section.GetRange(0, bytesToRead).ToArray()

            Dim p As New SRecPacket(m_packetSize)
            p.Address = address
            p.AddData(bytes)
            p.Finish()

            m_packets.Add(p)
            section.RemoveRange(0, bytesToRead)
            address += bytesToRead
        Loop While section.Count > 0
    End Sub
End Class
