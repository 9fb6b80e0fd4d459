Imports System.IO
Imports System.ComponentModel

''' <summary>
''' Collects helpers for the download tool: a file-open dialog whose FileOk event runs a filename
''' check supplied by the caller, a delay that keeps pumping messages, small string and
''' hex-to-character conversions, and two routines that convert between doubles and a ten-digit
''' floating-point text format. The dialog and its check are kept in module fields because the
''' FileOk handler and file_getFullPath read them later, so both depend on modTools_OpenFileDialog
''' having run first. Both float routines use one layout: a sign bit, an exponent spread over the
''' first three digits, and the mantissa in the rest, with an optional byte swap for little-endian
''' data.
''' </summary>
Module modTools
    Private WithEvents file_openFileDlg As OpenFileDialog = Nothing
    ''' <summary>
    ''' Callback that the FileOk handler runs. Each modTools_OpenFileDialog call sets it again,
    ''' falling back to DummyCheckFileName, which accepts every name.
    ''' </summary>
    Private checkFileOk_Function As modDeclaration.ValidateFilename_Callback = Nothing
    Private ReadOnly dummyFileOkFunction As modDeclaration.ValidateFilename_Callback = AddressOf DummyCheckFileName

    ''' <summary>
    ''' Milliseconds since the system started, as kernel32's GetTickCount gives them.
    ''' </summary>
    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function
    ''' <summary>
    ''' Shows the dialog and returns the chosen full path, or an empty string on cancel.
    ''' initDirectory is ByRef: an empty value becomes the Documents folder, and after OK it is
    ''' overwritten with the chosen file's folder so the caller can start there next time.
    ''' </summary>
    Public Function modTools_OpenFileDialog(ByRef initDirectory As String, ByVal extentionFilter As String,
                                            Optional ByVal FileOk_Callback As modDeclaration.ValidateFilename_Callback = Nothing) As String
        Dim dialogFileName As String = String.Empty
        If initDirectory = String.Empty Then initDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        If extentionFilter = String.Empty Then extentionFilter = "All Files(*.*)|*.*"
        If FileOk_Callback Is Nothing Then FileOk_Callback = AddressOf DummyCheckFileName
        file_openFileDlg = New OpenFileDialog
        ' Kept at module level so the FileOk handler, which cannot see this call's parameters, can
        ' run it.
        checkFileOk_Function = FileOk_Callback
        Dim dResult As DialogResult
        With file_openFileDlg
            .CheckPathExists = True
            .CheckFileExists = True
            .SupportMultiDottedExtensions = True
            .ShowHelp = False
            .Title = "Select File..."
            .DereferenceLinks = True
            .InitialDirectory = initDirectory
            .Filter = extentionFilter
            .RestoreDirectory = True
        End With

        dResult = file_openFileDlg.ShowDialog()
        If dResult = Windows.Forms.DialogResult.OK Then
            initDirectory = IO.Path.GetDirectoryName(file_openFileDlg.FileName) ' the folder of the file, whichever separator the system uses
            My.Settings.Save()
            dialogFileName = file_openFileDlg.FileName
        End If
        Return dialogFileName
    End Function
    Private Function DummyCheckFileName(ByVal name As String) As Boolean
        Return True
    End Function
    Private Sub file_openFileDialog_FileOkEvent(ByVal sender As Object, ByVal e As CancelEventArgs) Handles file_openFileDlg.FileOk
        ' Only the file name without its folder is checked. Cancelling the event keeps the dialog
        ' open so the user can pick another file.
        If checkFileOk_Function.Invoke(file_openFileDlg.SafeFileName) = False Then
            e.Cancel = True
            LukeSw.Windows.Forms.VDialog.Show("File not valid.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            modLogging.modLogging_WriteToLog("File " & file_openFileDlg.SafeFileName & "not valid for selected Device.", TraceEventType.Error)
        End If
    End Sub

    Public Function file_getFullPath() As String
        ' Reads the last dialog created by modTools_OpenFileDialog; before the first call the
        ' field is Nothing.
        Return file_openFileDlg.FileName
    End Function

    ''' <summary>
    ''' Waits in a loop while pumping the message queue, so the UI keeps responding and other event
    ''' handlers may run during the delay; e.g. ms = 500 at tick 10000 loops until the tick count
    ''' reaches 10500.
    ''' </summary>
    Public Sub delay_ms(ByVal ms As Integer)
        Dim endTime As Integer = GetTickCount() + ms
        Do
            System.Windows.Forms.Application.DoEvents()
        Loop While GetTickCount() < endTime
    End Sub
    ''' <summary>
    ''' Deletes every occurrence of each character in remove, e.g. ("12:34-56", ":-") gives
    ''' "123456".
    ''' </summary>
    Public Function modTools_RemoveChars(ByVal str As String, ByVal remove As String) As String
        For Each c As Char In remove
            str = str.Replace(c, "")
        Next
        Return str
    End Function
    Public Function modTools_ConvertHexStringToChar(ByVal hexString As String) As String
        Try
            ' Only the first two characters are read as hex, e.g. "41xyz" gives ChrW(&H41); any
            ' exception yields an empty string.
            Return ChrW(CInt(Val("&H" & Left(hexString, 2))))
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    Public Function modTools_ConvertToDeviceSoftware(ByVal deviceAnswer As String) As String
        Dim software As String = String.Empty
        ' Visits the odd positions 1 to 15 and decodes eight two-digit hex pairs into up to eight
        ' characters; anything after the sixteenth character is ignored.
        For i As Integer = 1 To 16 Step 2
            software &= modTools_ConvertHexStringToChar(Mid(deviceAnswer, i))
        Next
        Return software
    End Function

    Public Function modTools_ExtFloatToDouble(ByVal pagFormat As String, Optional ByRef isLittleEndian As Boolean = False) As Double
        Dim b(9) As Integer
        Dim expo As Integer
        Dim mant As String = Mid(pagFormat, 5, 10)
        ' A leading '4' marks little-endian data. The first four character pairs are reversed and
        ' the fifth is kept, the same swap modTools_DoubleToExtFloatString applies, and the ByRef
        ' flag reports this back.
        If pagFormat(0) = "4"c Then
            mant = Mid(mant, 7, 2) & Mid(mant, 5, 2) & Mid(mant, 3, 2) & Mid(mant, 1, 2) & Mid(mant, 9, 2)
            isLittleEndian = True
        End If
        Dim i As Integer
        For i = 0 To 9
            ' Each character minus 64 is one nibble, so '@' through 'O' stand for 0 through 15.
            b(i) = CByte(AscW(mant(i)) - 64)
        Next
        Dim w As Double = 1
        Dim x As Double = 0
        ' The exponent's upper seven bits come from the low three bits of b(0) and from b(1); its
        ' lowest bit is the top bit of b(2), added below. The top bit of b(0) is the sign.
        Dim Exponent As Integer = ((b(0) And 7) * 16 + b(1)) * 2
        expo = 126
        Dim j As Integer
        b(0) = b(0) And 8
        If b(2) >= 8 Then Exponent = Exponent + 1
        ' A nonzero exponent implies a leading mantissa bit, which puts x in [0.5, 1).
        If Exponent > 0 Then b(2) = b(2) Or 8
        If Exponent > 253 Then Exponent = 253
        ' Builds x from the mantissa nibbles b(2) to b(9), each worth 1/16 of the one before,
        ' starting at 1/16.
        For j = 2 To 9
            w = w * 16
            x = x + b(j) / w
        Next
        If b(0) = 8 Then x = -x
        Dim k As Integer
        Dim l As Integer
        ' Scales x by 2^(Exponent-126). Example: nibbles 3,15,8,0,... give Exponent 126, plus 1
        ' because b(2)=8, then x=0.5, and one doubling gives 1.0.
        If (Exponent > expo) Then
            For k = expo + 1 To Exponent
                x = x * 2
            Next
        ElseIf (Exponent < expo) Then
            For l = Exponent + 1 To expo
                x = x / 2
            Next
        End If
        If Math.Abs(x) >= 1.0E+38 Then x = 0
        Return x
    End Function
    Public Function modTools_DoubleToExtFloatString(ByVal number As Double, ByVal inLittleEndian As Boolean) As String
        Dim hexStr As String = "0000000000"
        If number <> 0.0# Then
            hexStr = String.Empty
            Dim sign As Integer = 0
            If number < 0.0 Then
                sign = 128
                number = Math.Abs(number)
            End If
            Dim expo As Integer = 0
            ' Brings number into [0.5, 1) and counts the powers of two in expo; e.g. 1.0 becomes
            ' 0.5 with expo 1.
            While number >= 1.0#
                expo = expo + 1
                number = number / 2
            End While

            While number < 0.5
                expo = expo - 1
                number = number * 2
            End While

            number = number + 0.0000000001164153218269348
            Dim v As Integer
            Dim digitWeight As Double = 1
            Dim i As Integer
            ' Emits eight hex mantissa digits. Each digit is the integer part of the remainder
            ' times the next power of 16.
            For i = 3 To 10
                digitWeight *= 16
                v = Int(number * digitWeight)
                number -= v / digitWeight
                hexStr &= Hex(v)
            Next

            ' Biased exponent. Its lowest bit goes into the top bit of the first mantissa digit,
            ' and the remaining bits plus the sign (128) form the two leading digits. Example: 1.0
            ' gives mantissa 80000000, expo 127 and leading digits 3F, so the result is
            ' 3F80000000; -1.0 gives BF80000000.
            expo += 126
            If expo < 0 Then expo = 0
            Dim r As Integer = 0

            Dim h8 As Byte = Val("&H" & hexStr(0))
            If expo Mod 2 = 1 Then
                h8 = CType(h8 Or 8, Byte)
            Else
                h8 = CType(h8 And 7, Byte)
            End If
            hexStr = Hex(h8) & Mid(hexStr, 2)
            expo = Math.DivRem(expo, 2, r)
            expo = expo + sign
            hexStr = Hex(CType(expo And 15, Byte)) & hexStr
            expo = Math.DivRem(expo, 16, r)
            hexStr = Hex(CType(expo And 15, Byte)) & hexStr
        End If
        If inLittleEndian Then
            hexStr = Mid(hexStr, 7, 2) & Mid(hexStr, 5, 2) & Mid(hexStr, 3, 2) & Mid(hexStr, 1, 2) & Mid(hexStr, 9, 2)
        End If
        Return hexStr
    End Function
End Module
