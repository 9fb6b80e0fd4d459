' Provides a modal dialog for choosing serial-port settings and trying them out on a live port.
' Each control change is written to a private copy of the caller's settings and applied to the
' port at once. If the port rejects a change, the copy is reloaded from the port. While the dialog
' is open, a background thread polls the port and passes received text to the UI thread for the
' output box. Lines typed in the input box are sent with a line ending, and earlier lines can be
' recalled with the Up and Down keys. The caller's settings are replaced only when the dialog
' returns OK.
Imports System.IO.Ports
Imports LukeSw.Windows.Forms

Public Class frmInterface

#Region "Member"
  ''' <summary>
  ''' Working copy that every control handler edits. It must be set before any control value is
  ''' assigned, because assigning a value raises handlers that use it.
  ''' </summary>
  Private interfaceSettings As TInterfaceSetting = Nothing

  ''' <summary>
  ''' Items shown in the baud-rate combo. A positive rate outside this list still passes
  ''' CheckBaudrateValid.
  ''' </summary>
  Public Shared BAUDRATE_TEXT As String() = {"300", _
                                            "600", _
                                            "1200", _
                                            "2400", _
                                            "4800", _
                                            "9600", _
                                            "19200", _
                                            "38400", _
                                            "57600", _
                                            "115200", _
                                            "230400", _
                                            "460800", _
                                            "500000"}
  Public Shared DEFAULT_BAUDRATE As Integer = 9600

  Public Shared DATABIT_MAX As Integer = 8
  Public Shared DATABIT_MIN As Integer = 5

  Public Shared PORT_NEWLINE_STRING As String = vbCrLf
  Public Shared PORT_READTIMEOUT As Integer = 1000
  Public Shared PORT_WRITETIMEOUT As Integer = 1000
  Public Shared PORT_ENCODING As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
  Public Shared PORT_LITTLEENDIAN As Boolean = True

  Private port As SerialPort = New SerialPort
  Public Delegate Sub Serialport_DataReceivedCallback(ByVal line As String)

#End Region

#Region "Interface Settings"
  Public Function GetPortNames_Sorted() As String()
    Dim res As String() = SerialPort.GetPortNames()
    Array.Sort(res, New PortNameComparer)
    Return res
  End Function

  Public Function GetPortNames() As String()
    Return SerialPort.GetPortNames
  End Function

  Public Function CheckBaudrateValid(ByVal baud As Integer) As Boolean
    Return baud > 0
  End Function

  Public Function CheckPortNameValid(ByVal name As String) As Boolean
    Dim res As String() = SerialPort.GetPortNames
    Return Array.IndexOf(res, name) >= 0
  End Function

  Public Function CheckDatabitsValid(ByVal databits As Integer) As Boolean
    Return databits >= DATABIT_MIN And databits <= DATABIT_MAX
  End Function

  Public Function CheckHandshakeValid(ByVal handshakeValue As Handshake) As Boolean
    Return [Enum].IsDefined(GetType(Handshake), handshakeValue)
  End Function

#End Region

#Region "Init"
  ''' <summary>
  ''' Returns Abort at once when settings is Nothing. The combos are filled before
  ''' AssignSettingsToControl runs so that SelectedItem can find a matching entry. Settings come
  ''' back through the ByRef argument only when the result is OK.
  ''' </summary>
  Public Overloads Function ShowDialog(ByVal owner As IWin32Window, ByRef settings As TInterfaceSetting) As DialogResult
    'Reset Visual Elements
    If IsNothing(settings) Then Return DialogResult.Abort

    'Load Data
    ComboBox_Port.Items.Clear()
    ComboBox_Port.Items.AddRange(GetPortNames_Sorted())

    ComboBox_Baudrate.Items.Clear()
    ComboBox_Baudrate.Items.AddRange(BAUDRATE_TEXT)

    ' Edits go to a copy, so the caller's object is untouched if the dialog does not end in OK.
    interfaceSettings = TInterfaceSetting.Copy(settings)

    'Set Values
    interfaceSettings = AssignSettingsToControl(interfaceSettings)
    interfaceSettings.AssignToSerialport(port)

    ' InitPort creates a new SerialPort and opens it, so the reader thread below starts on the
    ' port that is actually open.
    InitPort(interfaceSettings)
    ReadAsync_Start(AddressOf Serialport_DataReceivedEvent)

    'Show Form
    Dim res As DialogResult = ShowDialog(owner)
    ' Runs any output appends still queued by the reader thread's Invoke calls before the thread
    ' is stopped.
    Application.DoEvents()
    ReadAsync_Stop()

    'Close Delays closing while waiting for ReadLine
    If port.IsOpen Then port.Close()

    ' Closing the window by any user action sets OK in FormClosing, so this branch also runs when
    ' the window's close box is used.
    If res = vbOK Then
      settings = interfaceSettings
    End If

    Return res
  End Function

  ''' <summary>
  ''' Each Set_ helper fixes an out-of-range value and shows it in its control. Setting these
  ''' controls raises their change handlers, which can call ApplyInterfaceSettings again.
  ''' </summary>
  Public Function AssignSettingsToControl(ByVal settings As TInterfaceSetting) As TInterfaceSetting
    settings.name = Set_PortName(settings.name)
    settings.baudrate = Set_Baudrate(settings.baudrate)
    settings.databits = Set_Databits(settings.databits)

    ComboBox_Parity.SelectedItem = settings.parity.ToString
    ComboBox_Stopbits.SelectedItem = settings.stopbits.ToString

    settings.handshake = Set_Handshake(settings.handshake)

    Return settings
  End Function

  ''' <summary>
  ''' Called on the reader thread. Invoke is synchronous, so the reader waits until the text has
  ''' been appended on the UI thread.
  ''' </summary>
  Private Sub Serialport_DataReceivedEvent(ByVal line As String)
    If TextBox_Output.InvokeRequired Then
      Dim d As New Serialport_DataReceivedCallback(AddressOf Serialport_DataReceivedEvent)
      Invoke(d, New Object() {line})
    Else
      TextBox_Output.AppendText(line)
    End If
  End Sub

  ''' <summary>
  ''' Falls back to the lowest-numbered available port, for example COM3 when the port list is COM10
  ''' and COM3. With no ports at all, the name is kept unchanged.
  ''' </summary>
  Private Function Set_PortName(ByVal name As String) As String
    If Not CheckPortNameValid(name) Then
      Dim available As String() = GetPortNames_Sorted()
      If available.Length > 0 Then name = available(0)
    End If
    ComboBox_Port.SelectedItem = name
    Return name
  End Function

  ''' <summary>
  ''' Zero or a negative rate becomes 9600.
  ''' </summary>
  Private Function Set_Baudrate(ByVal baud As Integer) As Integer
    If Not CheckBaudrateValid(baud) Then
      baud = DEFAULT_BAUDRATE
    End If
    ComboBox_Baudrate.SelectedItem = baud.ToString
    Return baud
  End Function

  ''' <summary>
  ''' Clamps to the 5..8 range. For example, 9 becomes 8, and 3 or 0 becomes 5.
  ''' </summary>
  Private Function Set_Databits(ByVal databits As Integer) As Integer
    If Not CheckDatabitsValid(databits) Then
      If databits > DATABIT_MAX Then
        databits = DATABIT_MAX
      Else
        databits = DATABIT_MIN
      End If
    End If
    NumUpDown_Databits.Value = databits
    Return databits
  End Function

  ''' <summary>
  ''' Any handshake other than RequestToSend or XOnXOff is reported back as None.
  ''' </summary>
  Private Function Set_Handshake(ByVal handsh As Handshake) As Handshake
    Select Case handsh
      Case Handshake.RequestToSend
        RadioButton_Hardware.Checked = True
      Case Handshake.XOnXOff
        RadioButton_XonOff.Checked = True
      Case Else
        handsh = Handshake.None
        RadioButton_None.Checked = True
    End Select
    Return handsh
  End Function

  ''' <summary>
  ''' A False result from AssignToSerialport makes the copy and the controls show what the port
  ''' really holds, so the dialog never displays values the port refused.
  ''' </summary>
  Private Sub ApplyInterfaceSettings()
    If Not interfaceSettings.AssignToSerialport(port) Then
      interfaceSettings = TInterfaceSetting.CopyFromSerialport(port)
      AssignSettingsToControl(interfaceSettings)
    End If
  End Sub

  Private Sub Button_Interface_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Interface_Ok.Click
    Me.Close()
  End Sub

#End Region

#Region "Event Handlers"
  Private Sub ComboBox_Port_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Port.DropDown
    Dim c As ComboBox = CType(sender, ComboBox)

    c.Items.Clear()
    c.Items.AddRange(GetPortNames_Sorted())
  End Sub

  ''' <summary>
  ''' Typed text is accepted only if it exactly matches a listed port name. Otherwise the error icon
  ''' is shown and the settings stay as they were.
  ''' </summary>
  Private Sub ComboBox_Port_TextUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Port.TextChanged, ComboBox_Port.SelectionChangeCommitted
    Dim c As ComboBox = CType(sender, ComboBox)

    If c.Items.Contains(c.Text) Then
      ErrorProvider_frmInterface.SetError(c, String.Empty)
      interfaceSettings.name = c.Text
      ApplyInterfaceSettings()
    Else
      ErrorProvider_frmInterface.SetError(c, "Select a value from the dropdown menu.")
    End If
  End Sub

  Private Sub ComboBox_Baudrate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ComboBox_Baudrate.Validating
    Dim c As ComboBox = CType(sender, ComboBox)
    ' Val("115200") gives 115200. With no selection, Val returns 0, which fails validation and
    ' keeps the focus here because of e.Cancel.
    Dim baud As Integer = Val(c.SelectedItem)
    ' An unchanged value exits early, so the port is not reconfigured when focus just passes
    ' through.
    If baud = interfaceSettings.baudrate Then Exit Sub

    If CheckBaudrateValid(baud) Then
      interfaceSettings.baudrate = baud
      ErrorProvider_frmInterface.SetError(c, String.Empty)
      ApplyInterfaceSettings()
    Else
      ErrorProvider_frmInterface.SetError(c, "Select a value from the dropdown menu.")
      e.Cancel = True
    End If
  End Sub

  Private Sub NumUpDown_Databits_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NumUpDown_Databits.Validating
    Dim n As NumericUpDown = CType(sender, NumericUpDown)
    ' Any fractional part from the decimal control is dropped before the range check.
    Dim databits As Integer = Math.Floor(n.Value)
    If databits = interfaceSettings.databits Then Exit Sub

    If CheckDatabitsValid(databits) Then
      n.Value = databits
      interfaceSettings.databits = databits
      ErrorProvider_frmInterface.SetError(n, String.Empty)
      ApplyInterfaceSettings()
    Else
      e.Cancel = True
      ErrorProvider_frmInterface.SetError(n, "Select a value from the dropdown menu.")
    End If
  End Sub

  Private Sub ComboBox_Parity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ComboBox_Parity.Validating
    Dim c As ComboBox = CType(sender, ComboBox)
    ' Depends on the combo items being enum names, the same strings AssignSettingsToControl
    ' selects with ToString.
    Dim newParity As Parity = [Enum].Parse(GetType(Parity), c.SelectedItem)
    If newParity = interfaceSettings.parity Then Exit Sub

    interfaceSettings.parity = newParity
    ApplyInterfaceSettings()
  End Sub

  Private Sub ComboBox_Stopbits_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ComboBox_Stopbits.Validating
    Dim c As ComboBox = CType(sender, ComboBox)
    Dim newStopBits As StopBits = [Enum].Parse(GetType(StopBits), c.SelectedItem)
    If newStopBits = interfaceSettings.stopbits Then Exit Sub

    interfaceSettings.stopbits = newStopBits
    ApplyInterfaceSettings()
  End Sub

  Private Sub RadioButton_None_CheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton_None.CheckedChanged, RadioButton_XonOff.CheckedChanged, RadioButton_Hardware.CheckedChanged
    Dim r As RadioButton = CType(sender, RadioButton)
    ' The button being unchecked raises this event as well; only the newly checked one sets the
    ' handshake.
    If Not r.Checked Then Exit Sub

    Dim handsh As Handshake = Handshake.None
    ' The handshake mode is chosen by the control's Name, so renaming a button changes which mode
    ' it selects.
    Select Case r.Name
      Case "RadioButton_Hardware"
        handsh = Handshake.RequestToSend
      Case "RadioButton_XonOff"
        handsh = Handshake.XOnXOff
      Case Else
        handsh = Handshake.None
    End Select

    interfaceSettings.handshake = handsh
    ApplyInterfaceSettings()
  End Sub

  ''' <summary>
  ''' Its Static history state is separate from the state of TextBox_Input_KeyDown.
  ''' </summary>
  Private Sub TextBox_Input_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox_Input.KeyPress
    'Write when 'ENTER' is pressed
    Static historyIndex As Integer = -1
    Static draftText As String = String.Empty

    Dim tb As TextBox = CType(sender, TextBox)
    If historyIndex < 0 Then
      draftText = tb.Text
    End If
    ' A typed character such as "&" or "(" has the code of the Up or Down key, but is text.
    If Not Char.IsControl(e.KeyChar) Then Exit Sub

    ' The Enter key arrives as a carriage return, code 13, which is the value of Keys.Enter.
    Select Case CType(AscW(e.KeyChar), Keys)
      Case Keys.Enter
        Try
          tb.AutoCompleteCustomSource.Add(tb.Text)

          'add text to history
          historyIndex = 0
          draftText = String.Empty

          If Not port.IsOpen Then port.Open()
          port.WriteLine(TextBox_Input.Text)

          tb.Text = String.Empty

        Catch ex As Exception
          VDialog.Show("Error while sending text.", "Communication Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

      Case Keys.Up
        If historyIndex = -1 Then
          historyIndex = tb.AutoCompleteCustomSource.Count - 1
        ElseIf historyIndex = 0 Then
          Exit Sub
        Else
          historyIndex -= 1
        End If
        tb.Text = tb.AutoCompleteCustomSource(historyIndex)

      Case Keys.Down
        If historyIndex = tb.AutoCompleteCustomSource.Count - 1 Then
          tb.Text = draftText
          historyIndex = -1
          Exit Sub
        Else
          historyIndex += 1
          tb.Text = tb.AutoCompleteCustomSource(historyIndex)
        End If

    End Select
  End Sub

  Private Sub frmInterface_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    ' Covers both the OK button, which calls Close, and the window's close box.
    If e.CloseReason = CloseReason.UserClosing Then
      Me.DialogResult = DialogResult.OK
    End If
    ' The next time the dialog is shown, both boxes start empty.
    TextBox_Output.Clear()
    TextBox_Input.Clear()
  End Sub
#End Region

#Region "Code from SerialPort_Console"
  ''' <summary>
  ''' NewLine is CRLF, so WriteLine ends each sent line with CR LF. Both timeouts are 1000 ms.
  ''' </summary>
  Public Sub InitPort(ByVal startSettings As TInterfaceSetting)
    port = New SerialPort

    port.NewLine = PORT_NEWLINE_STRING
    port.ReadTimeout = PORT_READTIMEOUT
    port.WriteTimeout = PORT_WRITETIMEOUT
    port.Encoding = PORT_ENCODING
    ' A ParityReplace of the null character turns parity replacement off.
    If Type.GetType("Mono.Runtime") Is Nothing Then port.ParityReplace = &H0 ' Mono does not implement ParityReplace
    port.DtrEnable = True

    startSettings.AssignToSerialport(port)

    Try
      ' A failed Open only shows a message. The port stays closed, the reader skips it, and
      ' pressing Enter tries to open it again.
      port.Open()
    Catch ex As Exception
      VDialog.Show("Could not open port." & "Failed with message: " & ex.Message, "Interface Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private isAsyncReadOn As Boolean = False
  Private asyncReadThread As System.Threading.Thread = Nothing

  ''' <summary>
  ''' A Nothing callback starts no thread. The flag and the callback are set before Start, so the
  ''' loop finds both ready.
  ''' </summary>
  Public Sub ReadAsync_Start(ByVal readFunction As dataReceived_delegate)
    If readFunction Is Nothing Then Exit Sub

    asyncReadThread = New System.Threading.Thread(AddressOf readAsync)
    isAsyncReadOn = True
    dataReceived_callback = readFunction
    asyncReadThread.Start()
  End Sub

  Public Sub ReadAsync_Stop()
    Try
      isAsyncReadOn = False
      ' Waits up to 1050 ms, a bit longer than the read timeout. Join throws
      ' ArgumentOutOfRangeException only when this sum is below -1.
      asyncReadThread.Join(PORT_READTIMEOUT + 50)
    Catch ex As ArgumentOutOfRangeException
      asyncReadThread.Abort()
      Application.DoEvents()
    Catch ex As Exception

    Finally
      asyncReadThread = Nothing
      dataReceived_callback = Nothing
    End Try
  End Sub

  ''' <summary>
  ''' Polls about every 10 ms until isAsyncReadOn is cleared. Exceptions are swallowed so that a
  ''' read error does not end the loop.
  ''' </summary>
  Private Sub readAsync()
    While isAsyncReadOn
      Try
        Dim data As String = String.Empty
        If port.IsOpen AndAlso port.BytesToRead > 0 Then data = port.ReadExisting() ' Mono's ReadExisting waits and throws when no byte is there
        If (data IsNot String.Empty) Then dataReceived_callback.Invoke(data)
        System.Threading.Thread.Sleep(10)
      Catch ex As Exception
        System.Threading.Thread.Sleep(10)
      End Try
    End While
  End Sub

  Public Delegate Sub dataReceived_delegate(ByVal data As String)
  Dim dataReceived_callback As dataReceived_delegate = Nothing

  ''' <summary>
  ''' AutoCompleteCustomSource serves both as the autocomplete list and as the history, oldest entry
  ''' first. historyIndex -1 means the user is not browsing, and in that state the current text is
  ''' kept as the draft.
  ''' </summary>
  Private Sub TextBox_Input_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox_Input.KeyDown
    'Write when 'ENTER' is pressed
    'Navigate History with UP and DOWN
    Static historyIndex As Integer = -1
    Static draftText As String = String.Empty

    Dim tb As TextBox = CType(sender, TextBox)
    If historyIndex < 0 Then
      draftText = tb.Text
    End If

    Select Case e.KeyCode
      Case Keys.Enter
        ' Handled here: the key press of this Enter must not send the line again.
        e.SuppressKeyPress = True
        Try
          ' Removing an existing copy before adding moves a repeated line to the end, so each line
          ' appears in the history only once.
          If tb.AutoCompleteCustomSource.Contains(tb.Text) Then
            tb.AutoCompleteCustomSource.Remove(tb.Text)
          End If
          tb.AutoCompleteCustomSource.Add(tb.Text)

          'add text to history
          historyIndex = -1
          draftText = String.Empty

          If Not port.IsOpen Then port.Open()
          port.WriteLine(TextBox_Input.Text)

          tb.Text = String.Empty

        Catch ex As Exception
          VDialog.Show("Error while sending text.", "Communication Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

      Case Keys.Up
        ' With 3 entries, Up moves to index 2, then 1, then 0, and after that stays at 0. With no
        ' entries, Count - 1 is -1, and the check below exits.
        If historyIndex = -1 Then
          historyIndex = tb.AutoCompleteCustomSource.Count - 1
        ElseIf historyIndex = 0 Then
          Exit Sub
        Else
          historyIndex -= 1
        End If
        If historyIndex = -1 Then Exit Sub

        tb.Text = tb.AutoCompleteCustomSource(historyIndex)
        tb.SelectedText = String.Empty
        ' A start past the end is clamped, which puts the caret after the text. e.Handled keeps
        ' the key's default caret move from happening.
        tb.SelectionStart = tb.Text.Length + 1
        e.Handled = True

      Case Keys.Down
        ' Going down past the newest entry brings back the draft and leaves browsing mode.
        If historyIndex = tb.AutoCompleteCustomSource.Count - 1 Then
          tb.Text = draftText
          tb.SelectionStart = tb.Text.Length + 1
          historyIndex = -1
          e.Handled = True
          Exit Sub
        Else
          If historyIndex = -1 Then Exit Sub

          historyIndex += 1
          tb.Text = tb.AutoCompleteCustomSource(historyIndex)
          tb.SelectionStart = tb.Text.Length + 1
          e.Handled = True
        End If

    End Select
  End Sub

#End Region

  ''' <summary>
  ''' Sorts port names by the number starting at their fourth character, so COM3 (3) comes before
  ''' COM10 (10), unlike plain text order.
  ''' </summary>
  Public Class PortNameComparer
    Implements IComparer(Of String)

    Public Function Compare(x As String, y As String) As Integer Implements IComparer(Of String).Compare
      ' Val reads the leading digits and returns 0 when there are none. Names without a number
      ' therefore compare equal to each other.
      Dim xNumber As Double = Val(Mid(x, 4))
      Dim yNumber As Double = Val(Mid(y, 4))
      If xNumber = yNumber Then Return 0
      If xNumber < yNumber Then Return -1
      Return 1
    End Function
  End Class

End Class
