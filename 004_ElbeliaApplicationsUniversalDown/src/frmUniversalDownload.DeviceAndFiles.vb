' Handles the device-and-files steps of the download form: finding and checking the connected
' device over the serial port, editing the port settings, and choosing the processor, option and
' language files to send. Port settings live as one string in My.Settings.serialPortSetting; each
' handler parses it, applies it with modSerialport_ChangeSettings, opens the port only for its own
' exchange and closes it again in a Finally block. The device picked in the list or by autofind is
' kept in modDeclaration.selectedDevice, and every file button asks that object for its file.
' Chosen files are held in form fields, and each has an UpdateFileInfo routine that switches its
' panel between file details and a "no file" label.
#Region "Imports"

Imports Elbelia.Applications.UniversalDownload.modDeclaration
Imports Elbelia.Applications.UniversalDownload.modLogging
Imports Elbelia.Applications.UniversalDownload.modSerialport
Imports Elbelia.Applications.UniversalDownload.modTools
Imports Elbelia.Applications.UniversalDownload.modDownload_Smartbox
Imports Elbelia.Applications.UniversalDownload.modLanguage
Imports System.IO
Imports System.ComponentModel
Imports Elbelia.Components.Slieder.Slieder
Imports Elbelia.Tools.InterfaceForm
Imports LukeSw.Windows.Forms

#End Region '//Imports

Partial Public Class frmUniversalDownload
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the device to download to, or Nothing with the reason in message. Settings are found
    ''' automatically first if that box is checked, then reloaded from My.Settings so a value just
    ''' stored by the autofind is the one applied. The device is identified from the third BID line,
    ''' with a fallback for a device that does not answer. A connected Smartbox or a wrong device
    ''' type is confirmed with the user.
    ''' </summary>
    Public Function frmMain_CheckSelectedDevice(ByVal desired_device As ElbeliaDeviceTyp, ByRef message As String) As ElbeliaDevice
        message = String.Empty

        ' If the autofind fails or is cancelled, the port is never opened, so the method returns
        ' before the Try and its Finally.
        If (CheckBox_Interface_AutoSettings.Checked) Then
            StatusLine_SetStatus("Autofind Interface settings...")
            If Not (frmUniversalDownload_FindInterfaceSettings()) Then
                message = "Unable to find correct Interface settings automatically."
                Return Nothing
            End If
        End If

        StatusLine_SetStatus("Checking Device...")
        Dim settings As TInterfaceSetting = TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting)
        modSerialport_ChangeSettings(settings, TPortChangeOptions.None)

        Try
            If Not modSerialport_OpenPort(False) Then
                message = "Could not open Serialport. Please check your Interface Settings and try again."
                Return Nothing
            End If
            ' An Advanced download needs no identification, so no command is sent; the Finally
            ' block still closes the port that was just opened.
            If desired_device = ElbeliaDeviceTyp.Advanced Then
                Return New OtherDevice
            End If

            Dim device As ElbeliaDevice = Nothing
            modSerialport_SendResetCommand()
            Dim archive As String() = modSerialport_GetBID()

            ' The version is read from index 2, but only when the answer has at least four
            ' entries; a shorter answer leaves device as Nothing and goes to the fallback.
            If (archive.Length > 3) Then
                device = ElbeliaDevice.GetDeviceFromSoftwareVersion(archive(2))
            End If

            If (device Is Nothing) Then
                ' The fallback may write its own text into message, but that text is replaced by
                ' the generic one whenever the fallback also returns Nothing.
                device = ElbeliaDevice.CheckNotRespondingDevice(message, archive)
                If (device Is Nothing) Then
                    message = "No device found on selected port. Check the communication to the device and try again."
                    Return Nothing
                End If
            End If

            ' Check the device to be a Smartbox
            Dim sbSoftwareCode As String = String.Empty
            ' The Smartbox probe runs on the still-open port after the main device is found. A
            ' Smartbox replaces the found device when Smartbox was requested. A Device490 whose
            ' second BID entry contains "ISK" keeps its type and only records the Smartbox code.
            ' In every other case the user must agree to switch to a Smartbox download.
            Dim smartboxConnected = modSmartbox_CheckSmartboxConnected(sbSoftwareCode)
            If (smartboxConnected = True) Then
                If (desired_device = ElbeliaDeviceTyp.Smartbox) Then
                    device = New Smartbox(sbSoftwareCode)

                ElseIf ((TypeOf device Is Device490) AndAlso archive(1).Contains("ISK")) Then

                    CType(device, Device490).smartboxSoftwareCode = sbSoftwareCode

                Else

                    Dim answer As DialogResult = VDialog.Show("A Smartbox is connected. Cannot download software to anohter device. " & vbNewLine & _
                                                      "Continue with Smartbox Sofware Donwload? ", "", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                    If answer = Windows.Forms.DialogResult.No Then
                        message = "Download canceled because Smartbox connected."
                        Return Nothing
                    Else
                        ' desired_device is changed together with device, so the type check below
                        ' passes without a second prompt.
                        desired_device = ElbeliaDeviceTyp.Smartbox
                        device = New Smartbox(sbSoftwareCode)
                    End If
                End If
            End If

            ' Only the enum type is compared. If the user accepts, the found device is returned
            ' even though another type was requested.
            If Not (desired_device = device.typ) Then
                Dim answer As DialogResult = VDialog.Show("Found Device is a " & device.ToString() & " instead of a " & desired_device.ToString() & "." & _
                                                  "Continue as " & device.ToString() & "?", "Wrong Device Found.", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If answer = Windows.Forms.DialogResult.No Then
                    message = "Device typ does not match."
                    Return Nothing
                End If
            End If

            Return device
        Catch ex As Exception
            message = ex.Message
            Return Nothing
        Finally
            modSerialport_ClosePort()
        End Try
    End Function

#Region "Interface"
    ''' <summary>
    ''' The settings dialog edits the parsed settings, and the result is stored back, applied to the
    ''' port and shown in the labels. No result of the dialog is checked here. The port is closed
    ''' afterwards so that the next exchange reopens it with the new values.
    ''' </summary>
    Private Sub Button_Change_Click(sender As Object, e As EventArgs) Handles Button_Change.Click
        Dim settings As TInterfaceSetting = TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting)

        Dim interf As frmInterface = New frmInterface
        interf.ShowDialog(Me, settings)

        settings.StoreToApplication(My.Settings.serialPortSetting)
        modSerialport_ChangeSettings(settings, TPortChangeOptions.None)
        Update_Interface_Info(settings)

        modSerialport_ClosePort()

        modLogging.modLogging_WriteToLog("Setup Interface: " & My.Settings.serialPortSetting, TraceEventType.Information)
    End Sub

    ''' <summary>
    ''' Manual device detection. It sends a blank line and "BID", strips the ACK and NACK
    ''' characters, splits the answer into non-empty lines and reads the software version from the
    ''' third line. Once the user confirms, the device becomes the selected one and the form moves
    ''' on to the data tab.
    ''' </summary>
    Private Sub Button_AutoFindDevice_Click(sender As Object, e As EventArgs) Handles Button_AutoFindDevice.Click
        Dim response As String = String.Empty
        Dim device As ElbeliaDevice = Nothing

        frmWorkInProgress.Show(Me, Slieder_BalanceTool.selectedTab, "Searching Device...", True)

        Try
            If Not modSerialport_OpenPort(False) Then
                VDialog.Show("Could not open Port. Please check your Interface Settings.", "Communication Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Call modLogging_WriteToLog("Port not open.", TraceEventType.Error)
                Return
            End If

            modSerialport_SendResetCommand()

            If (modSerialport_SendReceiveCommand("" & vbCrLf & "BID", response, 3000, 4)) Then
                response = modTools_RemoveChars(response, ACK & NACK)
                Dim lines As String() = response.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                ' An answer with fewer than three lines passes an empty string, which leads to the
                ' "detection failed" branch unless GetDeviceFromSoftwareVersion accepts it.
                device = ElbeliaDevice.GetDeviceFromSoftwareVersion(If(lines.Length > 2, lines(2), String.Empty))
                If device Is Nothing Then
                    VDialog.Show("Automatically detection of device failed. Select manually.", "Detection failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Call modLogging_WriteToLog("Autofind failed.", TraceEventType.Error)
                    Return
                End If

                ' Suggest Device
                Dim result = VDialog.Show(String.Format("Device is {0}. Continue?", device), "Device found", MessageBoxButtons.OKCancel, MessageBoxIcon.None)
                If result = Windows.Forms.DialogResult.OK Then
                    ' Setting SelectedItem raises SelectedIndexChanged, which updates the preview
                    ' image for the new type.
                    ListBox_DeviceList.SelectedItem = device.typ
                    modDeclaration.selectedDevice = device

                    ' Jump to next Tab
                    Slieder_BalanceTool.FadeToTab(TTabSelection.dataTab)
                End If

            Else
                VDialog.Show("No Answer from Device. Try to assign Balance manually.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Call modLogging_WriteToLog("No answer from Device.", TraceEventType.Error)
            End If
        Catch ex As Exception
            modLogging_WriteToLog(ex)
        Finally
            ' Runs on every exit, including the early Returns inside the Try, so the progress
            ' window never stays open and the port is always closed.
            frmWorkInProgress_Close()
            modSerialport_ClosePort()
        End Try
    End Sub

    Private Sub Button_Device_Next_Click(sender As Object, e As EventArgs) Handles Button_Device_Next.Click
        Slieder_BalanceTool.FadeToTab(TTabSelection.dataTab)
    End Sub

    ''' <summary>
    ''' Shows the preview picture for the chosen device type, or the "no balance" hint when nothing
    ''' is selected.
    ''' </summary>
    Private Sub ListBox_DeviceList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox_DeviceList.SelectedIndexChanged
        Dim lsb As ListBox = CType(sender, ListBox)
        If lsb.SelectedIndex < 0 Then
            Label_SelectDevice_NoBalance.Visible = True
            PictureBox_DevicePreview.Image = Nothing
        Else
            ' PictureBox.Image is passed ByRef as the out argument and copied back. A type without
            ' an entry in deviceImageList therefore clears the preview, because TryGetValue
            ' returns Nothing.
            deviceImageList.TryGetValue(lsb.SelectedItem, PictureBox_DevicePreview.Image)
            Label_SelectDevice_NoBalance.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' While automatic settings are on, every manual interface control is disabled, including the
    ''' autofind button.
    ''' </summary>
    Private Sub CheckBox_Interface_AutoSettings_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Interface_AutoSettings.CheckedChanged
        Dim checkBox As CheckBox = CType(sender, CheckBox)
        If checkBox.Checked Then
            EnableInterfaceSettings(False)
        Else
            EnableInterfaceSettings(True)
        End If
    End Sub

    Private Sub Update_Interface_Info(ByVal settings As TInterfaceSetting)
        Label_Device_Port.Text = settings.name
        Label_Device_Baudrate.Text = settings.baudrate.ToString
        ' The stop-bit and handshake enum values index the STOPBITS_TEXT and HANDSHAKE_TEXT
        ' tables, so an enum value outside those tables throws here.
        Label_Device_Mode.Text = String.Format("{0} {1} {2}", settings.databits, settings.parity.ToString(), STOPBITS_TEXT(settings.stopbits))
        Label_Device_Handshake.Text = HANDSHAKE_TEXT(settings.handshake)
    End Sub

    Private Sub EnableInterfaceSettings(ByVal activate As Boolean)
        GroupBox_Device_Baudrate.Enabled = activate
        GroupBox_Device_Handshake.Enabled = activate
        GroupBox_Device_Mode.Enabled = activate
        GroupBox_Device_Port.Enabled = activate
        Button_Change.Enabled = activate
        LinkLabel_SetInterfaceDefault.Enabled = activate
        Button_AutoFindDevice.Enabled = activate
    End Sub

    ''' <summary>
    ''' Replaces the stored settings with the selected device's defaults but keeps the port name
    ''' currently set on modSerialport.sp. An empty default string means there is nothing to apply,
    ''' and the stored settings stay unchanged.
    ''' </summary>
    Private Sub LinkLabel_SetInterfaceDefault_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel_SetInterfaceDefault.LinkClicked
        ' Setze die Default Settings für das Gerät 
        If selectedDevice IsNot Nothing Then
            Dim text As String = selectedDevice.GetInterfaceDefaultString()

            If text = String.Empty Then
                Exit Sub
            End If

            ' Only the stored string and the labels change here. The port itself takes the new
            ' values the next time a handler parses My.Settings and calls
            ' modSerialport_ChangeSettings.
            My.Settings.serialPortSetting = modSerialport.sp.PortName.ToString() & "," & text
            Update_Interface_Info(TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting))
        End If
    End Sub

    ''' <summary>
    ''' Scans for connected devices and stores the chosen settings. It returns True only if exactly
    ''' one device is found, or if the user picks one entry from a list of several; all other
    ''' outcomes return False. The form is disabled during the scan so no other handler can use the
    ''' port.
    ''' </summary>
    Private Function frmUniversalDownload_FindInterfaceSettings() As Boolean
        Dim blnAutoSettings As Boolean = False
        StatusLine_SetStatus("Search for device...")

        Try
            Me.Enabled = False

            ' Invoke runs the scan synchronously on the form's thread and returns its array of
            ' candidate settings.
            Dim settings As TInterfaceSetting() = CType(Invoke(New checkInterfaceAuto_delegate(AddressOf modTool_AutoSetupInterface)), TInterfaceSetting())
            ' A cancel raised during the scan ends the search without a message.
            If (modDeclaration.cancelCurrentAction = True) Then
                Return False
            End If

            If settings.Length = 0 Then

                VDialog.Show("Could not find a connected Device. Donwload is aborted.", "Commuication Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                modLogging.modLogging_WriteToLog("No device found.", TraceEventType.Information)

                ' Download cancel
                Return False
            ElseIf (settings.Length = 1) Then
                ' A single hit is stored and applied without asking. blnAutoSettings makes the
                ' Finally block uncheck the auto box, so the next check uses the stored values
                ' directly.
                settings(0).StoreToApplication(My.Settings.serialPortSetting)
                modSerialport_ChangeSettings(settings(0), TPortChangeOptions.None)
                blnAutoSettings = True

                modLogging.modLogging_WriteToLog("Automatic found Device: " & My.Settings.serialPortSetting, TraceEventType.Information)
                Return True
            Else
                Dim dialog As VDialog = New VDialog
                Dim listBox As ListBox = New ListBox()

                ' Each candidate is applied and probed with "BID2" (1000 ms) so that the list can
                ' show its answer next to the settings. A port that does not answer is still
                ' listed, with only its settings.
                For Each setting As TInterfaceSetting In settings
                    modSerialport_ChangeSettings(setting, TPortChangeOptions.None)

                    ' Info Control erstellen
                    modSerialport_OpenPort(False)
                    Dim message As String = String.Empty
                    If modSerialport_SendReceiveCommand("BID2", message, 1000, 1) Then
                        message = setting.ToString & "(" & message & ")"
                    Else
                        message = setting.ToString
                    End If

                    ' Items are added in the same order as settings, so the selected list index is
                    ' also the index into settings.
                    listBox.Items.Add(message)
                Next

                dialog.CustomControl = listBox
                dialog.Buttons = {New VDialogButton(VDialogResult.OK), New VDialogButton(VDialogResult.Cancel)}
                dialog.WindowTitle = "Select Port"
                dialog.MainIcon = VDialogIcon.Exclamation
                dialog.Content = "Found more than one Balance connected. Select the Port to update."
                dialog.DefaultButton = VDialogDefaultButton.Button1
                dialog.Show()

                If Not (dialog.Result = VDialogResult.OK) Then
                    Download_InitInformationBox("Download Aborted", "No Interface Settings selected.")
                    ' A cancelled dialog unchecks the auto box in the Finally block, while the
                    ' no-selection case below leaves it checked.
                    blnAutoSettings = True
                    Return False
                End If

                If (listBox.SelectedIndex < 0) Then

                    Download_InitInformationBox("Download Aborted", "No Interface Settings selected.")
                    Return False
                End If

                Dim newsetting As TInterfaceSetting = settings(listBox.SelectedIndex)
                newsetting.StoreToApplication(My.Settings.serialPortSetting)
                modSerialport_ChangeSettings(newsetting, TPortChangeOptions.None)
                modLogging.modLogging_WriteToLog("Automatic found Device: " & My.Settings.serialPortSetting, TraceEventType.Information)
                Return True
            End If
        Catch ex As Exception
            modLogging_WriteToLog(ex)
            Return False
        Finally
            Me.Enabled = True
            ' The auto box ends unchecked only in the single-hit and cancelled-dialog paths. It
            ' ends checked after no hit, no selection, a pick from several, or an exception.
            ' Changing it also switches the manual controls through CheckedChanged.
            CheckBox_Interface_AutoSettings.Checked = Not blnAutoSettings
            modSerialport_ClosePort()
        End Try
    End Function

#End Region '//Interface


#Region "Processor File"

    ''' <summary>
    ''' While checked, device selection is locked and the EEPROM picture is shown; unchecking
    ''' restores the device preview. Item throws when the type has no image, unlike the TryGetValue
    ''' used in SelectedIndexChanged.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs)
        Dim checkBox As CheckBox = CType(sender, CheckBox)
        GroupBox_SelectDevice.Enabled = Not checkBox.Checked

        If checkBox.Checked Then
            PictureBox_DevicePreview.Image = My.Resources.eeprom
        Else
            PictureBox_DevicePreview.Image = deviceImageList.Item(CType(ListBox_DeviceList.SelectedItem, ElbeliaDeviceTyp))
        End If
    End Sub

    ''' <summary>
    ''' The selected device supplies the file. Nothing leaves the current processor binary as it is.
    ''' </summary>
    Private Sub Button_Binary_Local_Click(sender As Object, e As EventArgs) Handles Button_ProcessorLocal.Click
        Dim file As FileInfo = selectedDevice.GetProcessorDownloadFile()

        If file IsNot Nothing Then
            processor_Binary = New BinaryFile(file.FullName())
            Processor_UpdateFileInfos()

            modLogging_WriteToLog("Selected Processor Binary: " & file.FullName, TraceEventType.Information)
        End If
    End Sub

    ''' <summary>
    ''' Checking fetches the processor file online and locks the local button; unchecking drops the
    ''' file and unlocks it.
    ''' </summary>
    Private Sub CheckBox_ProcessorWeb_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ProcessorWeb.CheckedChanged
        Dim checkbox As CheckBox = CType(sender, CheckBox)
        If checkbox.Checked Then
            ' Suche online nach File

            frmWorkInProgress.Show(Me, Slieder_BalanceTool, "Search File Online...", False)

            Dim file As FileInfo = selectedDevice.GetProcessorFileOnline()

            If (file IsNot Nothing) Then
                processor_Binary = New BinaryFile(file.FullName)
                Processor_UpdateFileInfos()
                Button_ProcessorLocal.Enabled = False

                checkbox.BackColor = Color.Lime
                modLogging_WriteToLog("Processor File Downloaded: " & processor_Binary.FullFilename, TraceEventType.Information)
            Else
                ' Unchecking here raises CheckedChanged again before the progress window closes,
                ' and that call runs the Else branch: it clears the binary, enables the local
                ' button and resets the colour.
                checkbox.Checked = False
            End If

            frmWorkInProgress_Close()

        Else
            processor_Binary = Nothing
            Processor_UpdateFileInfos()
            Button_ProcessorLocal.Enabled = True

            checkbox.BackColor = Color.FromName("Control")
        End If
    End Sub

    ''' <summary>
    ''' Needs selectedDevice to be set, because the web option is enabled only for a device that
    ''' responds, whether or not a file is loaded.
    ''' </summary>
    Private Sub Processor_UpdateFileInfos()
        Dim b As Boolean = processor_Binary Is Nothing
        If Not b Then
            Label_Processor_Filename.Text = processor_Binary.Filename
            Label_Processor_FileSize.Text = processor_Binary.Filesize & " kB"
            Label_Processor_FileLoc.Text = processor_Binary.Path
        End If

        CheckBox_ProcessorWeb.Enabled = selectedDevice.isDeviceResponsiv
        Panel_ProcessorFileInfo.Visible = Not b
        Label_Processor_NoFile.Visible = b
    End Sub

    Private Sub MainDevice_ClearFile()
        processor_Binary = Nothing
        Processor_UpdateFileInfos()
    End Sub


#End Region '//File

#Region "Options"

    ' SlideIn 
    Private Sub Button_SlideInLocal_Click(sender As Object, e As EventArgs) Handles Button_SlideInLocal.Click
        ' The four option buttons follow the same pattern. The device returns the file for its
        ' option type, Nothing keeps the previous file, and a new BinaryFile replaces the field
        ' before its panel is refreshed and the choice is logged.
        Dim file As FileInfo = selectedDevice.Option_GetOptionFile(TDeviceOptions.SLIDEIN)

        If file IsNot Nothing Then
            slideInModul_Binary = New BinaryFile(file.FullName)
            SlideIn_UpdateFileInfo()

            modLogging_WriteToLog("Select SlideIn Binary: " & slideInModul_Binary.FullFilename, TraceEventType.Information)
        End If
    End Sub

    ''' <summary>
    ''' Shows name, size in kB and folder when a slide-in file is set, otherwise only the "no file"
    ''' label.
    ''' </summary>
    Private Sub SlideIn_UpdateFileInfo()
        Dim b As Boolean = slideInModul_Binary Is Nothing
        If Not b Then
            Label_SlideIn_Name.Text = slideInModul_Binary.Filename
            Label_SlideIn_Size.Text = slideInModul_Binary.Filesize.ToString() & " kB"
            Label_SlideIn_Loc.Text = slideInModul_Binary.Path
        End If

        Panel_SlideInFileInfo.Visible = Not b
        Label_SlideIn_NoFile.Visible = b
    End Sub

    ''' <summary>
    ''' Clearing goes through the update routine so that panel and label never disagree with the
    ''' field.
    ''' </summary>
    Private Sub SlideInModul_ClearFile()
        slideInModul_Binary = Nothing
        SlideIn_UpdateFileInfo()
    End Sub

    ' DryerUnit
    Private Sub Button_DryerUnitLocal_Click(sender As Object, e As EventArgs) Handles Button_DryerUnitLocal.Click
        ' Same flow as the slide-in button, for the dryer-unit option file.
        Dim file As FileInfo = selectedDevice.Option_GetOptionFile(TDeviceOptions.DRYERUNIT)

        If file IsNot Nothing Then
            dryerUnit_Binary = New BinaryFile(file.FullName)
            DryerUnit_UpdateFileInfo()

            modLogging_WriteToLog("Select DryerUnit Binary: " & dryerUnit_Binary.FullFilename, TraceEventType.Information)
        End If
    End Sub

    Private Sub DryerUnit_UpdateFileInfo()
        Dim b As Boolean = dryerUnit_Binary Is Nothing
        If Not b Then
            Label_DryerUnit_Name.Text = dryerUnit_Binary.Filename
            Label_DryerUnit_Size.Text = dryerUnit_Binary.Filesize.ToString() & " kB"
            Label_DryerUnit_Location.Text = dryerUnit_Binary.Path
        End If

        Panel_DryerUnit_FileInfo.Visible = Not b
        Label_DryerUnit_NoFile.Visible = b
    End Sub

    Private Sub DryerUnit_ClearFile()
        dryerUnit_Binary = Nothing
        DryerUnit_UpdateFileInfo()
    End Sub

    ' Draftshield
    Private Sub Button_DraftshieldLocal_Click(sender As Object, e As EventArgs) Handles Button_DraftshieldLocal.Click
        ' Same flow, for the draftshield option file.
        Dim file As FileInfo = selectedDevice.Option_GetOptionFile(TDeviceOptions.DRAFTSHIELD)

        If file IsNot Nothing Then
            draftshield_Binary = New BinaryFile(file.FullName)
            Draftshield_UpdateFileInfo()

            modLogging_WriteToLog("Select Draftshield Binary: " & draftshield_Binary.FullFilename, TraceEventType.Information)
        End If
    End Sub

    Private Sub Draftshield_UpdateFileInfo()
        Dim b As Boolean = draftshield_Binary Is Nothing
        If Not b Then
            Label_Draftshield_Name.Text = draftshield_Binary.Filename
            Label_Draftshield_Size.Text = draftshield_Binary.Filesize.ToString() & " kB"
            Label_Draftshield_Loc.Text = draftshield_Binary.Path
        End If

        Panel_DraftshieldFileInfo.Visible = Not b
        Label_Draftshield_NoFile.Visible = b
    End Sub

    Private Sub Draftshield_ClearFile()
        draftshield_Binary = Nothing
        Draftshield_UpdateFileInfo()
    End Sub


    ' Loadcell
    Private Sub Button_LoadcellLoc_Click(sender As Object, e As EventArgs) Handles Button_LoadcellLoc.Click
        ' Same flow, for the loadcell option file.
        Dim file As FileInfo = selectedDevice.Option_GetOptionFile(TDeviceOptions.LOADCELL)

        If file IsNot Nothing Then
            loadcell_Binary = New BinaryFile(file.FullName)
            Loadcell_UpdateFileInfo()

            modLogging_WriteToLog("Select Locdcell Binary: " & loadcell_Binary.FullFilename, TraceEventType.Information)
        End If
    End Sub

    Private Sub Loadcell_UpdateFileInfo()
        Dim b As Boolean = loadcell_Binary Is Nothing
        If Not b Then
            Label_Loadcell_Name.Text = loadcell_Binary.Filename
            Label_Loadcell_Size.Text = loadcell_Binary.Filesize.ToString() & " kB"
            Label_Loadcell_Loc.Text = loadcell_Binary.Path
        End If

        Panel_Loadcell_FileInfo.Visible = Not b
        Label_Loadcell_NoFile.Visible = b
    End Sub

    Private Sub Loadcell_ClearFile()
        loadcell_Binary = Nothing
        Loadcell_UpdateFileInfo()
    End Sub

    ' Language
    Private Sub Button_Language_OpenLocal_Click(sender As Object, e As EventArgs) Handles Button_Language_OpenLocal.Click
        ' Loading a language file also refills the selection combos with the languages it
        ' contains, and shows the file version in the group title. For example, ver 3 and rev 7
        ' appear as "(3.07)".
        Dim file As FileInfo = selectedDevice.Option_GetOptionFile(TDeviceOptions.LANGUAGE)

        If file IsNot Nothing Then
            language_File = New LanguageFile(file.FullName, True)
            Language_UpdateFileInfo()
            DataGridView_SelectedLanguage_UpdateCombobox(language_File.languagesAvailable)

            modLogging_WriteToLog("Select Language File: " & language_File.Path & language_File.fileName, TraceEventType.Information)
            GroupBox_NewLanguage.Text = String.Format("New Language Configuration({0:0}.{1:00})", language_File.Version.ver, language_File.Version.rev)
        End If
    End Sub

    Private Sub Language_ClearFile()
        language_File = Nothing
        Language_UpdateFileInfo()
    End Sub

    Private Sub Language_UpdateFileInfo()
        Dim b As Boolean = language_File Is Nothing
    End Sub

    ''' <summary>
    ''' "Clear all" hides the new-language row and blocks loading a file, so no selection is shown
    ''' while it is checked.
    ''' </summary>
    Private Sub CheckBox_LanguageClearAll_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_LanguageClearAll.CheckedChanged
        Dim cb As CheckBox = CType(sender, CheckBox)
        DataGridView_SelectLanguage.Rows(0).Visible = Not cb.Checked
        Button_Language_OpenLocal.Enabled = Not cb.Checked
    End Sub

    ''' <summary>
    ''' Rejects leaving the selection grid while a language is chosen in more than one cell, and
    ''' lists each duplicate. Unset cells compare equal to String.Empty in VB and are skipped. A
    ''' valid selection is logged with zero-based positions, for example "0. English  1. German".
    ''' </summary>
    Private Sub DataGridView_SelectLanguage_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles DataGridView_SelectLanguage.Validating
        Dim clist As New List(Of String)
        Dim errortext As String = "Error: Folgende Sprach sind doppelt: "
        For Each cell As DataGridViewComboBoxCell In DataGridView_SelectLanguage.Rows(0).Cells
            Dim s As String = cell.Value

            If (s = String.Empty) Then
                Continue For
            End If

            If Not (clist.IndexOf(s) < 0) Then
                ' The starting text ends in ": ", so its second-to-last character is ':' until the
                ' first name is appended. That is why only later names get a ", " separator. For
                ' example, two duplicates give ": German, French". A language chosen three times
                ' appears twice.
                If errortext(errortext.Length - 2) <> ":" Then
                    errortext += ", "
                End If
                errortext += s
                e.Cancel = True
            Else
                clist.Add(s)
            End If
        Next

        If (e.Cancel) Then
            VDialog.Show(errortext, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim c As Integer = clist.Count
            Dim out As String = "Selected Language: "
            For i As Integer = 0 To c - 1
                out += String.Format("{0}. {1}  ", i, clist.Item(i))
            Next

            modLogging_WriteToLog(out, TraceEventType.Information)
        End If
    End Sub

    ''' <summary>
    ''' The button stays disabled while the device is queried, so a second click cannot start
    ''' another query. Errors are ignored here, unlike in Language_UpdateView, which logs them.
    ''' </summary>
    Private Sub Button_Language_Refresh_Click(sender As Object, e As EventArgs) Handles Button_Language_Refresh.Click
        Dim button As Button = CType(sender, Button)
        button.Enabled = False

        Try
            modLanguage.updateDeviceLanguageInfo(language_options)
            DataGridView_StoredLanguage_Update(language_options)
        Catch ex As Exception

        Finally
            button.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Fills the first five cells of row 0 with all languages. Cell i is preset with language i;
    ''' with three languages, cells 3 and 4 get the list without a value.
    ''' </summary>
    Private Sub DataGridView_SelectedLanguage_UpdateCombobox(ByVal languages As String(), Optional ByVal visible As Boolean = True)
        Dim cell As DataGridViewComboBoxCell
        For i = 0 To 4
            cell = DataGridView_SelectLanguage.Rows(0).Cells(i)
            cell.Items.Clear()
            cell.DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton
            cell.Items.AddRange(languages)

            ' When languages has 0 or 1 entries, the count is 0 or less, so every cell is left
            ' empty.
            If Not (DataGridView_GetLanguagesCount(languages) > i) Then
                cell.Value = Nothing
                Continue For
            End If

            cell.Value = languages(i)
        Next
        DataGridView_SelectLanguage.Rows(0).Visible = visible
    End Sub

    Private Function DataGridView_GetLanguagesCount(ByVal languages As String()) As Integer
        Return languages.Length - 1
    End Function

    ''' <summary>
    ''' Copies each cell into options.newList at its column index. An unset cell becomes
    ''' String.Empty, so newList must have at least as many slots as the grid has columns.
    ''' </summary>
    Private Sub DataGridView_SelectLanguage_ReadNewList(ByVal options As TLanguageOptions)
        For Each cell As DataGridViewComboBoxCell In DataGridView_SelectLanguage.Rows(0).Cells
            If (cell.Value Is Nothing) Then
                options.newList(cell.ColumnIndex) = String.Empty
            Else
                options.newList(cell.ColumnIndex) = CType(cell.Value, String)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the languages stored on the device into row 0, one cell per entry, so deviceList must
    ''' not be longer than the row. The group title shows the device version, plus " Unicode" when
    ''' the device uses a Unicode charset.
    ''' </summary>
    Public Sub DataGridView_StoredLanguage_Update(ByVal updateInfo As TLanguageOptions)
        For i As Integer = 0 To updateInfo.deviceList.Length - 1
            DataGridView_StoredLanguage.Rows(0).Cells(i).Value = updateInfo.deviceList(i)
        Next

        Dim charset As String = String.Empty
        If updateInfo.isUnicodeCharset Then
            charset = " Unicode"
        End If
        GroupBox_StoredLanguage.Text = String.Format("Current Language Configuration({0}{1})", updateInfo.deviceVersion.ToString(), charset)
    End Sub

    ''' <summary>
    ''' Creates the single row that all grid code addresses as Rows(0), so it must run before any of
    ''' those methods. The new-language row stays hidden until a file fills it.
    ''' </summary>
    Private Sub Language_InitFileInfo()
        DataGridView_StoredLanguage.Rows.Add()
        DataGridView_SelectLanguage.Rows.Add()
        DataGridView_SelectLanguage.Rows(0).Visible = False
    End Sub

    ''' <summary>
    ''' Rereads the language configuration from the device and refreshes the stored-language grid. A
    ''' failure is logged and leaves the grid unchanged.
    ''' </summary>
    Public Sub Language_UpdateView()
        Try
            updateDeviceLanguageInfo(language_options)
            DataGridView_StoredLanguage_Update(language_options)
        Catch ex As Exception
            modLogging_WriteToLog(ex)
        End Try
    End Sub

#End Region '//Option

End Class
