' Reads and writes a serial-attached device's EEPROM through a modal form: the Store path copies
' the EEPROM into a .pee file, and the Download path writes a chosen or temporary file back. Each
' transfer opens the port, asks the device to switch to 19200 baud with TRANSFER3 and follows the
' port, then runs its steps. A shared Finally always sends TRANSFER0, restores
' stored_port_settings, closes the port and disposes the device. A file from a Store without a
' permanent folder goes to the per-user application data folder, which the form treats as a
' one-file temporary store that it empties before each such save.
Imports Elbelia.Tools.InterfaceForm
Imports System.IO

Public Class EEWriter

	Private port As Elbelia.Tools.SerialWrapper.SerialWrapper
	Private savePermanent As New SavePermanentInfo
	Private downloadFileInfo As System.IO.FileInfo = Nothing
	Private stored_port_settings As TInterfaceSetting
	Private isFastCommunication As Boolean = False
	Private isInternMode As Boolean = False

	''' <summary>
	''' The whole folder serves as the temporary store: CleanupTemporaryLocation deletes every file
	''' in it, and GetTemporaryLocationFile takes whichever file the listing returns first.
	''' </summary>
	Private TEMPORARY_LOCATION As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData


	''' <summary>
	''' Must be used instead of the plain ShowDialog, because it builds the port from the given
	''' settings and keeps them as the target for ResetTransferToDefault. Outside intern mode the
	''' save-permanent group is hidden and SaveLocal is unchecked, so stores always go to the
	''' temporary folder.
	''' </summary>
	Public Overloads Sub ShowDialog(ByVal settings As TInterfaceSetting, ByVal toolModeIsIntern As Boolean)

		Me.isInternMode = toolModeIsIntern

		Me.GroupBox_SavePermanent.Visible = toolModeIsIntern
		If toolModeIsIntern = False Then
			Me.CheckBox_SaveLocal.Checked = False
		End If

		port = New Elbelia.Tools.SerialWrapper.SerialWrapper(settings)
		Me.stored_port_settings = settings

		Me.ShowDialog()

	End Sub


#Region "Port Settings"

	Private Sub MenuItem_Interface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Interface.Click
		Dim dlg As New frmInterface
		' Builds the dialog's starting values from the port in use; Val turns the baud rate into a
		' number.
		Dim setting As New TInterfaceSetting(Me.port.Port, Val(Me.port.Baudrate), Me.port.Databits, Me.port.Parity, Me.port.Stopbits, Me.port.Handshake)
		If dlg.ShowDialog(Me, setting) = Windows.Forms.DialogResult.OK Then
			Dim err As String = String.Empty
			' Kept so ResetTransferToDefault returns to the newly chosen settings rather than the
			' ones given to ShowDialog, once the port took them.
			If Me.port.AssignTInterfaceSettings(setting, err) Then
				Me.stored_port_settings = setting
			Else
				MessageBox.Show(err, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			End If
		End If
	End Sub

#End Region

#Region "Download"

	Private Sub RadioButton_SelectFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_SelectFile.CheckedChanged
		Dim selectFile As RadioButton = CType(sender, RadioButton)
		Me.Panel_SelectFile.Enabled = selectFile.Checked
		' Download is enabled unless file mode is chosen with no file picked yet, for example when
		' the temporary option is selected, or when a file was opened earlier.
		Me.Button_Download.Enabled = Not selectFile.Checked Or Not Me.downloadFileInfo Is Nothing
	End Sub


	Private Sub Button_OpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OpenFile.Click
		If Me.OpenFileDialog_Download.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
			My.Settings.Save()
			Dim path As String = Me.OpenFileDialog_Download.FileName
			Me.downloadFileInfo = New System.IO.FileInfo(path)
			Me.Label_DownloadFileLocation.Text = path
			Me.ToolTip_Main.SetToolTip(Me.Label_DownloadFileLocation, path)
			Me.Button_Download.Enabled = True
		End If
	End Sub

	Private Sub Button_Download_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Download.Click
		' The form stays disabled during the transfer; delay_ms pumps messages, so without this
		' the user could start a second transfer mid-way.
		Me.Enabled = False
		Dim error_message As String = String.Empty
		Dim data As EepromData = Nothing
		Dim device As Eeprom = Nothing
		Try
			If Not Me.InitDevice(Me.port, device, error_message) Then
				' Exit Sub inside Try still runs the Finally block, so every early exit resets the
				' device rate, closes the port and re-enables the form.
				Exit Sub
			End If
			' Outside intern mode the device must report service mode before anything is written.
			If Not device.isServiceModeActive Then
				If Not Me.isInternMode Then
					error_message = "Device must be in serive mode."
					Exit Sub
				End If
			End If
			If Not ReadDownloadFile(data, error_message) Then
				Exit Sub
			End If
			If Not DownloadFile(device, data, error_message) Then
				Exit Sub
			End If
			' SPM0 is sent only after a successful write, while still at the fast rate.
			If Not SendSPMCommand(Me.port, 0, error_message) Then
				Exit Sub
			End If
			MessageBox.Show("Download sucessful.", "Finished", MessageBoxButtons.OK, MessageBoxIcon.Information)
		Catch ex As Exception
			error_message = ex.Message
		Finally
			' An empty message means success or a failure that already cleared its text, so no
			' error box appears.
			If error_message <> String.Empty Then
				MessageBox.Show(error_message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			End If
			' Runs even after a failure so the device and the port both return to
			' stored_port_settings before the port closes.
			Me.ResetTransferToDefault(Me.port)
			Me.port.ClosePort(error_message)
			If Not device Is Nothing Then device.Dispose()
			Me.Enabled = True
		End Try
	End Sub

#End Region

#Region "Save"

	Private Sub CheckBox_SaveLocal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_SaveLocal.CheckedChanged
		Dim saveLocal As CheckBox = CType(sender, CheckBox)
		Me.savePermanent.savePermanent = saveLocal.Checked
		Me.Panel_SavePermanent.Enabled = saveLocal.Checked
		Me.Label_SaveFileLocation.Text = Me.savePermanent.GetSaveFileText
		' Same rule as the download button: Store is disabled only when saving locally is checked
		' and no folder has been chosen.
		Me.Button_Store.Enabled = Not saveLocal.Checked Or Not Me.savePermanent.location Is Nothing
	End Sub

	Private Sub Button_SaveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_SaveFile.Click
		If Me.SaveFolderDialog_Permanent.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
			Dim path As String = Me.SaveFolderDialog_Permanent.SelectedPath
			My.Settings.SavePermanent_InitalDirectory = path
			My.Settings.Save()
			Me.savePermanent.location = New System.IO.DirectoryInfo(path)
			Me.Label_SaveFileLocation.Text = path
			Me.ToolTip_Main.SetToolTip(Me.Label_SaveFileLocation, path)
			Me.Button_Store.Enabled = True
		End If
	End Sub

	Private Sub Button_Store_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Store.Click
		Me.Enabled = False
		Dim error_message As String = String.Empty
		Dim data As EepromData = Nothing
		Dim device As Eeprom = Nothing
		Try
			If Not Me.InitDevice(Me.port, device, error_message) Then
				Exit Sub
			End If
			' The temporary folder is checked before reading the device, so the user can cancel
			' before the EEPROM read starts.
			If Not CheckTemporaryLocation(error_message) Then
				Exit Sub
			End If
			If Not device.ReadEeprom(data, error_message) Then
				Exit Sub
			End If
			If Not StoreDataFileFromEeprom(data, error_message) Then
				Exit Sub
			End If
			MessageBox.Show("Eeprom file successfully stored.", "Finished", MessageBoxButtons.OK, MessageBoxIcon.Information)
		Catch ex As Exception
			error_message = ex.Message
		Finally
			If error_message <> String.Empty Then
				MessageBox.Show(error_message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			End If
			Me.ResetTransferToDefault(Me.port)
			Me.port.ClosePort(error_message)
			If Not device Is Nothing Then device.Dispose()
			Me.Enabled = True
		End Try
	End Sub

#End Region

#Region "Init Device"

	''' <summary>
	''' Creates the device on the port, attaches the progress and status handlers, opens the port
	''' and then tries TRANSFER3. The result of the speed switch does not decide success; a failed
	''' switch leaves the port on its original settings.
	''' </summary>
	Private Function InitDevice(ByRef port As Elbelia.Tools.SerialWrapper.SerialWrapper, ByRef device As Eeprom, ByRef error_message As String) As Boolean
		Try
			device = New Eeprom(port)
			AddHandler device.UpdateProgressBar, AddressOf EepromUpdateProgressBar_Handler
			AddHandler device.UpdateInfoText, AddressOf EepromUpdateTextInfo_Handler
			If Not port.OpenPort(error_message) Then
				' The message is cleared on open failure, so the caller's Finally shows no error
				' box for it.
				error_message = String.Empty
				Return False
			End If
			' The device is still created and returned even if the speed switch fails.
			Me.isFastCommunication = Me.TestAndSetFastCommunication(port, 3)
			Return True
		Catch ex As System.ArgumentException
			error_message = "Wrong serialport settings. Check communication and try again"
			Return False
		Catch ex As Exception
			error_message = "Unkown Error. Restart tool and try again."
			Return False
		End Try
	End Function

	''' <summary>
	''' Saves the current port settings, then asks for the given mode. A mode outside 1 to 3 returns
	''' False without sending anything. If the device does not answer at the new rate, the port goes
	''' back to the saved settings.
	''' </summary>
	Private Function TestAndSetFastCommunication(ByVal port As Elbelia.Tools.SerialWrapper.SerialWrapper, ByVal mode As Integer) As Boolean
		Dim setting As TInterfaceSetting = port.GetTInterfaceSettings
		Dim fast_setting As New TInterfaceSetting
		If Not GetTransferModeToSettings(mode, fast_setting) Then
			Return False
		End If
		If Not ApplyTransferModeToPort(port, mode, fast_setting) Then
			Dim err As String = String.Empty
			' The device may have switched: TRANSFER0 at the fast rate takes it back as well.
			port.SendLine("TRANSFER0")
			delay_ms(200)
			port.AssignTInterfaceSettings(setting, err)
			Return False
		End If
		Return True
	End Function


	''' <summary>
	''' Port settings of TRANSFERn on the port in use: 1 = 460800, 2 = 57600, 3 = 19200 baud, each
	''' 8 data bits, no parity, one stop bit, no handshake. Any other mode gives False.
	''' </summary>
	Private Function GetTransferModeToSettings(ByVal mode As Integer, ByRef settings As TInterfaceSetting) As Boolean
		Dim baud As Integer
		Select Case mode
			Case 1 : baud = 460800
			Case 2 : baud = 57600
			Case 3 : baud = 19200
			Case Else : Return False
		End Select
		settings = New TInterfaceSetting(Me.port.Port, baud, 8, Ports.Parity.None, Ports.StopBits.One, Ports.Handshake.None)
		Return True
	End Function

	''' <summary>
	''' Sends TRANSFER0 at whatever rate is currently in use, then moves the port back to
	''' stored_port_settings and discards any bytes left over from the change. The waits give the
	''' device time to switch before the next line.
	''' </summary>
	Private Sub ResetTransferToDefault(ByRef port As Elbelia.Tools.SerialWrapper.SerialWrapper)
		Dim err As String = String.Empty
		port.SendLine(vbCrLf)
		delay_ms(200)
		port.SendLine("TRANSFER0")
		delay_ms(200)
		port.AssignTInterfaceSettings(Me.stored_port_settings, err)
		delay_ms(500)
		port.SendLine(vbCrLf)
		delay_ms(300)
		port.PurgeInBuffer()
	End Sub

	''' <summary>
	''' Order matters: the TRANSFERn command is sent at the old rate, and the port is switched only
	''' afterwards. Then BID1 is sent up to four times with a 500 ms timeout each until any answer
	''' arrives. Success needs more than five characters, so a short reply still fails. Example:
	''' mode 3 formats as TRANSFER3.
	''' </summary>
	Private Function ApplyTransferModeToPort(ByRef port As Elbelia.Tools.SerialWrapper.SerialWrapper, ByVal mode As Integer, ByVal settings As TInterfaceSetting) As Boolean
		Dim err As String = String.Empty
		Try
			port.SendLine(vbCrLf)
			delay_ms(100)
			Dim answer As String
			Dim cmd As String = String.Format("TRANSFER{0:d1}", mode)
			port.SendLine(cmd)
			delay_ms(200)
			If Not port.AssignTInterfaceSettings(settings, err) Then
				Return False
			End If
			Dim i As Integer = 0
			answer = String.Empty
			Do
				port.SendLine(vbCrLf)
				port.SendAndReceiveLine("BID1", answer, 500)
				port.PurgeInBuffer()
				i += 1
			Loop While answer = String.Empty AndAlso i < 4
			Return answer.Length > 5
		Catch ex As Exception
			Return False
		End Try
	End Function

#End Region

#Region "Read EEP File"

	Private Function StoreDataFileFromEeprom(ByVal file As EepromData, ByRef error_message As String) As Boolean
		Try
			Dim dir As DirectoryInfo = Nothing
			If Not GetDownloadDirectory(dir, error_message) Then
				Return False
			End If
			' The device series number from the read data becomes the file name, so each device
			' keeps its own .pee and backups.
			Dim filename As String = InitDataStoreFile(file.Bid.DeviceSeriesNumber, dir)
			Return file.SaveToFile(filename, error_message)
		Catch ex As Exception
			error_message = ex.Message
			Return False
		End Try
	End Function

	''' <summary>Init target file to be written to. If target file does not exist, no actions are taken. If it does exist a backup is made</summary>
	''' <returns>path and filename of target file</returns>
	Private Function InitDataStoreFile(ByVal name_without_extension As String, ByVal dir As DirectoryInfo) As String
		' Before an existing .pee is replaced, it is copied to .pNN. NN is one above the highest
		' backup number of the same name.
		Dim file As New System.IO.FileInfo(dir.FullName & "\" & name_without_extension & ".pee")
		If file.Exists Then
			Dim i As Integer = Me.GetHighestIndex(dir, name_without_extension)
			file.CopyTo(dir.FullName & "\" & name_without_extension & ".p" & i.ToString("d2"), True)
			file.Delete()
		End If
		' After Delete, FullName still gives the .pee path, so the caller writes a fresh file
		' there.
		Return file.FullName
	End Function

#End Region

#Region "Write eep File"

	Private Function DownloadFile(ByRef device As Eeprom, ByVal file As EepromData, ByRef error_message As String) As Boolean
		If Not device.WriteEeprom(file, error_message) Then
			' A second generic box is shown here in addition to the caller's detailed error
			' message.
			MessageBox.Show("Error during Eeprom file download.")
			Return False
		End If
		Return True
	End Function

	Private Function ReadDownloadFile(ByRef file As EepromData, ByRef error_message As String) As Boolean
		file = New EepromData

		Dim path As String
		If Me.RadioButton_Temporary.Checked Then
			path = Me.GetTemporaryLocationFile
			If path = String.Empty Then
				error_message = "Could not locate temporary file."
				Return False
			End If
		Else
			' Depends on a file having been picked; the download button stays disabled in file
			' mode until then.
			path = Me.downloadFileInfo.FullName
		End If

		Return file.ReadDataFromFile(path, error_message)

	End Function

#End Region

#Region "Helper"

	Private Function GetDownloadDirectory(ByRef dir As DirectoryInfo, ByRef error_message As String) As Boolean
		' In non-intern mode the group box is hidden, so the panel's Visible reads False and the
		' temporary folder is used even if the box was checked.
		If Me.Panel_SavePermanent.Visible AndAlso Me.CheckBox_SaveLocal.Checked Then
			dir = Me.savePermanent.location
		Else
			dir = New DirectoryInfo(TEMPORARY_LOCATION)
			' The temporary folder is emptied before each save, so afterwards it holds only the
			' newest .pee file.
			Me.CleanupTemporaryLocation(dir)
		End If
		If Not dir.Exists Then dir.Create()
		Return True
	End Function


	Private Function GetHighestIndex(ByVal dir As DirectoryInfo, ByVal name As String) As Integer
		' The next backup number: one above the highest NN of the name's .pNN files.
		Dim highest As Integer = 0
		For Each backup As FileInfo In dir.GetFiles(name & ".p*", SearchOption.TopDirectoryOnly)
			Dim index As Integer
			' The extension includes the dot, so ".p03" yields "03" and the value 3. The extension
			' of the live .pee file yields "ee", fails to parse and is ignored. With .p01 and .p03
			' present, the result is 4.
			If Integer.TryParse(backup.Extension.Substring(2), index) Then highest = Math.Max(highest, index)
		Next
		Return highest + 1
	End Function

#End Region

#Region "TempLocation"
	''' <summary>If savePermanent is not active, check if temporary location is empty. If not, confirm if user of existing temporary file should be overwritten.</summary>
	''' <param name="error_message">only used if not overwrite is chosen by user.</param>
	Private Function CheckTemporaryLocation(ByRef error_message As String) As Boolean
		' Uses the flag set by the SaveLocal checkbox. Any file in the temporary folder, of any
		' type, triggers the question.
		If Me.savePermanent.savePermanent Then Return True
		Dim dir As New DirectoryInfo(TEMPORARY_LOCATION)
		If dir.GetFiles.Length = 0 Then
			Return True
		Else
			Dim result As DialogResult = MessageBox.Show("Temporary folder not empty. Overwrite existing file?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
			If result = Windows.Forms.DialogResult.No Then
				error_message = "Canceled by user."
				Return False
			End If
			Return True
		End If
	End Function

	Private Function GetTemporaryLocationFile() As String
		Dim dir As New DirectoryInfo(TEMPORARY_LOCATION)
		Dim files() As FileInfo = dir.GetFiles()
		If files.Length > 0 Then
			Return files(0).FullName
		End If
		Return String.Empty
	End Function

	''' <summary>
	''' Reports on the temporary folder in three cases: it is empty; it holds more than one file,
	''' with an offer to delete them all; or it holds one file, which is parsed to show its device
	''' name and software, or offered for deletion if it cannot be read.
	''' </summary>
	Private Sub ShowTemporaryLocationInfo()
		Dim dir As New DirectoryInfo(TEMPORARY_LOCATION)
		Dim files() As FileInfo = dir.GetFiles()
		If files.Length = 0 Then
			MessageBox.Show("No file.", "Temporary File Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
		ElseIf files.Length > 1 Then
			Dim res As DialogResult = MessageBox.Show("Too many files in temporary location. Cleanup?", "Temporary File Info", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
			If res = Windows.Forms.DialogResult.Yes Then
				Me.CleanupTemporaryLocation(dir)
			End If
		Else
			Dim file As FileInfo = files(0)
			Dim data As New EepromData
			Dim error_message As String = String.Empty
			If Not data.ReadDataFromFile(file.FullName, error_message) Then
				Dim res As DialogResult = MessageBox.Show("Corrupt File. Delete?", "Error", MessageBoxButtons.YesNo, MessageBoxIcon.Error)
				If res = Windows.Forms.DialogResult.Yes Then
					Me.CleanupTemporaryLocation(dir)
				End If
			Else
				Dim infoStr As String = String.Format("Filename:" & vbTab & "{0}" & vbCrLf & "BID:" & vbTab & "{1}" & vbCrLf & vbTab & "{2}", file.Name, data.Bid.DeviceName, data.Bid.DeviceSoftware)
				MessageBox.Show(infoStr, "Temporary location info", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
		End If
	End Sub

	Private Sub CleanupTemporaryLocation(ByVal dir As DirectoryInfo)
		For Each item As FileInfo In dir.GetFiles
			Try
				item.Delete()
			Catch ex As Exception
				item.Delete()
			End Try
		Next
	End Sub

#End Region

	''' <summary>
	''' Sends "SPM" followed by the mode, for example SPM0. It reads no reply, leaves error_message
	''' untouched and returns True.
	''' </summary>
	Private Function SendSPMCommand(ByRef port As Elbelia.Tools.SerialWrapper.SerialWrapper, ByVal mode As Integer, ByRef error_message As String) As Boolean
		Dim cmd As String = "SPM" & mode.ToString
		port.SendLine(cmd)
		Return True
	End Function

	Private Sub MenuItemTempLocInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTempLocInfo.Click
		Me.ShowTemporaryLocationInfo()
	End Sub


	''' <summary>
	''' Busy-waits while pumping UI messages, so progress and status events keep painting. Example:
	''' a call with 200 at tick 1000 loops until the tick count passes 1200.
	''' </summary>
	Public Shared Sub delay_ms(ByVal ms As Integer)
		ms += My.Computer.Clock.TickCount
		Do
			Application.DoEvents()
		Loop While (ms >= My.Computer.Clock.TickCount)
	End Sub

	Public Sub EepromUpdateProgressBar_Handler(ByVal update As UpdateEventStructure)
		Me.ToolStripProgressBar_Bottom.Visible = update.inProgress
		' Maximum and Minimum are set before Value, so the new value is checked against the new
		' range rather than the old one.
		Me.ToolStripProgressBar_Bottom.Maximum = update.maxValue
		Me.ToolStripProgressBar_Bottom.Minimum = update.minValue
		Me.ToolStripProgressBar_Bottom.Value = update.currentValue
	End Sub

	Public Sub EepromUpdateTextInfo_Handler(ByVal text As String)
		Me.ToolStripStatusLabel_Bottom.Text = text
	End Sub

	Private Sub ToolStripItem_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripItem_About.Click
		Dim msg As String = String.Format("Version: " & vbTab & "{0}" & vbCrLf & vbCrLf & "This is only for service personal." & vbCrLf & "Use it at your own risk.", Me.ProductVersion)
		MessageBox.Show(msg, "About", MessageBoxButtons.OK, MessageBoxIcon.Information)
	End Sub


End Class
