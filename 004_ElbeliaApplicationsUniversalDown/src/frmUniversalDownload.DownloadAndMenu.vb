' Drives the device-update wizard of the main form. A three-tab slider moves from device selection
' to file selection to download, and its panel events verify the device, show the option panels it
' supports and build the download queue. Each checked, visible file panel with a loaded file
' becomes one queued task, pairing a device download method with its data and file, plus a
' numbered line in the task list view, so queue position and list index stay aligned. The start
' button drains that queue over the serial port, polling the device between tasks and marking each
' line passed or failed. The shared form state selectedDevice, runDownload, cancelCurrentAction
' and toolMode links these handlers, and the menu handlers open tools and switch the intern and
' service modes.
Imports LukeSw.Windows.Forms
Imports Elbelia.Components.Slieder

Partial Public Class frmUniversalDownload
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Describes a parameterless function that yields an array of serial interface settings.
    ''' </summary>
    Public Delegate Function checkInterfaceAuto_delegate() As Tools.InterfaceForm.TInterfaceSetting()

    ''' <summary>
    ''' Flags enum: SERVICE and INTERN occupy separate bits, and NORMAL (0) means neither is set.
    ''' The EEPROM writer tests INTERN with a bitwise And, while the set-mode methods assign one
    ''' value at a time.
    ''' </summary>
    <Flags()> _
    Public Enum TToolMode As Byte
        NORMAL = 0
        SERVICE = 64
        INTERN = 128
    End Enum

    ''' <summary>
    ''' Rebuilds the download queue and the task list view from scratch. It adds at most one task
    ''' per panel, in a fixed order: main device, dryer unit, draftshield, slide-in module, load
    ''' cell, then language. Both collections are cleared together so that task n sits at list item
    ''' n-1, which the download loop relies on when it highlights and marks items. Any exception is
    ''' only logged, so the queue may hold just the tasks added before the failure.
    ''' </summary>
    Public Sub MakeTaskListFromSelectedDropDown()
        Try
            ListView_DownloadTask.Items.Clear()
            taskListCollection.Clear()
            Dim dev As ElbeliaDevice = selectedDevice

            Dim taskListItem As TTaskListItem
            Dim taskString As String = Nothing

            'Update all Files
            With DropDownPanel_MainDevice
                ' The Visible test matters because SelectFiles_UpdateView hides unsupported option
                ' panels without unchecking them, so a hidden but still checked panel is skipped.
                ' The file must also be loaded, otherwise no task is queued.
                If (.Checked And .Visible) And (Me.processor_Binary IsNot Nothing) Then
                    taskListItem = New TTaskListItem( _
                        New download_delegate(AddressOf dev.DownloadProcessorFile), _
                        String.Empty, Me.processor_Binary)
                    taskListCollection.Enqueue(taskListItem)
                    ' The printed number is the queue count right after Enqueue, which is the
                    ' task's 1-based position. With only the main file and the load cell checked,
                    ' the lines read 1. and 2.
                    taskString = String.Format("{2}. Download File {0} to {1}", Me.processor_Binary.Filename, _
                                               dev.ToString, taskListCollection.Count)
                    ListView_DownloadTask.Items.Add(taskString)
                End If
            End With
            With DropDownPanel_DryerUnit
                If (.Checked And .Visible) And (Me.dryerUnit_Binary IsNot Nothing) Then
                    taskListItem = New TTaskListItem( _
                        New download_delegate(AddressOf dev.DownloadDryerUnitFile), _
                        String.Empty, Me.dryerUnit_Binary)
                    taskListCollection.Enqueue(taskListItem)
                    taskString = String.Format("{2}. Download File {0} to {1}", Me.dryerUnit_Binary.Filename, _
                                               "HeatingUnit", taskListCollection.Count)
                    ListView_DownloadTask.Items.Add(taskString)
                End If
            End With
            With DropDownPanel_Draftshield
                If (.Checked And .Visible) And (Me.draftshield_Binary IsNot Nothing) Then
                    taskListItem = New TTaskListItem( _
                        New download_delegate(AddressOf dev.DownloadDraftshield), _
                        String.Empty, Me.draftshield_Binary)
                    taskListCollection.Enqueue(taskListItem)
                    taskString = String.Format("{2}. Download File {0} to {1}", Me.draftshield_Binary.Filename, _
                                               "Draftshield", taskListCollection.Count)
                    ListView_DownloadTask.Items.Add(taskString)
                End If
            End With
            With DropDownPanel_SlideInModul
                If (.Checked And .Visible) And (Me.slideInModul_Binary IsNot Nothing) Then
                    taskListItem = New TTaskListItem( _
                        New download_delegate(AddressOf dev.DownloadSlideInModul), _
                        String.Empty, Me.slideInModul_Binary)
                    taskListCollection.Enqueue(taskListItem)
                    taskString = String.Format("{2}. Download File {0} to {1}", Me.slideInModul_Binary.Filename, _
                                               "SlideInModul", taskListCollection.Count)
                    ListView_DownloadTask.Items.Add(taskString)
                End If
            End With
            With DropDownPanel_Loadcell
                If (.Checked And .Visible) And (Me.loadcell_Binary IsNot Nothing) Then
                    taskListItem = New TTaskListItem( _
                        New download_delegate(AddressOf dev.DownloadLoadcellFile), _
                        String.Empty, Me.loadcell_Binary)
                    taskListCollection.Enqueue(taskListItem)
                    taskString = String.Format("{2}. Download File {0} to {1}", Me.loadcell_Binary.Filename, _
                                               "Loadcell", taskListCollection.Count)
                    ListView_DownloadTask.Items.Add(taskString)
                End If
            End With

            With DropDownPanel_Language
                ' A language file is queued only while the clear-all box is unchecked. With it
                ' checked, the ElseIf queues a clear-all task instead, which needs no file and
                ' passes empty strings for both data and file.
                If (.Checked And .Visible) And (Me.language_File IsNot Nothing) And CheckBox_LanguageClearAll.Checked = False Then
                    'Download Language File
                    DataGridView_SelectLanguage_ReadNewList(Me.language_options)
                    ' The grid read above runs first, so this item takes language_options as they
                    ' stand after that call, as the data argument of the language download.
                    taskListItem = New TTaskListItem( _
                        New download_delegate(AddressOf dev.DownloadLanguageFile), _
                        Me.language_options, Me.language_File)
                    taskListCollection.Enqueue(taskListItem)
                    taskString = String.Format("{1}. Download Language File {0} to Device", Me.language_File.fileName, _
                                               taskListCollection.Count)
                    ListView_DownloadTask.Items.Add(taskString)
                ElseIf (.Checked And .Visible) And CheckBox_LanguageClearAll.Checked = True Then
                    'Delete an clear all languages
                    taskListItem = New TTaskListItem( _
                        New download_delegate(AddressOf dev.DownloadLanguageClearAll), _
                        String.Empty, String.Empty)
                    taskListCollection.Enqueue(taskListItem)
                    ' Built by concatenation, but numbered the same way as the other lines, from
                    ' the queue count.
                    ListView_DownloadTask.Items.Add(taskListCollection.Count.ToString & ". Clear all Languages on Device.")
                End If
            End With

        Catch ex As Exception
            ' Only logged; the list view and queue keep whatever was added before the failure.
            modLogging_WriteToLog(ex)
        End Try
    End Sub
#Region "--- Select Files done ---"

    ''' <summary>
    ''' Refreshes the file-selection tab for the current device. lastSelectedDevice is recorded by
    ''' the panel-changing handler when the file tab is left. When a different device was chosen
    ''' since then, every previously selected file is dropped, so files picked for one device are
    ''' not queued for another.
    ''' </summary>
    Public Sub SelectFiles_UpdateView()
        If lastSelectedDevice <> selectedDevice.ToString Then
            'New Device
            'did we select another device, then the listview is not up to date
            MainDevice_ClearFile()
            DryerUnit_ClearFile()
            SlideInModul_ClearFile()
            Draftshield_ClearFile()
            Loadcell_ClearFile()
            Language_ClearFile()
        End If

        ' An Advanced device that reports any option gets the main-device panel hidden and
        ' unchecked, so MakeTaskListFromSelectedDropDown queues no main file for it.
        If selectedDevice.typ = ElbeliaDeviceTyp.Advanced AndAlso selectedDevice.options <> modDeclaration.TDeviceOptions.NONE Then
            ' hide main tab if mainchassis
            DropDownPanel_MainDevice.Visible = False
            DropDownPanel_MainDevice.Checked = False
        End If

        DropDownPanel_MainDevice.Title = "Update " & selectedDevice.ToString
        CheckBox_ProcessorWeb.Enabled = False

        ' Options Visible
        DropDownPanel_SlideInModul.Visible = selectedDevice.isOptionAvailable(TDeviceOptions.SLIDEIN)
        ' Each option panel's visibility follows whether the device reports that option. Checked
        ' is left as it was, which is why the task builder also tests Visible.
        DropDownPanel_Draftshield.Visible = selectedDevice.isOptionAvailable(TDeviceOptions.DRAFTSHIELD)
        DropDownPanel_Language.Visible = selectedDevice.isOptionAvailable(TDeviceOptions.LANGUAGE)
        DropDownPanel_DryerUnit.Visible = selectedDevice.isOptionAvailable(TDeviceOptions.DRYERUNIT)
        DropDownPanel_Loadcell.Visible = selectedDevice.isOptionAvailable(TDeviceOptions.LOADCELL)
    End Sub

    Private Sub Button_DownloadPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_DownloadPrev.Click
        ' Returns to the file-selection tab; leaving the download tab is refused by the
        ' panel-changing handler while runDownload is True.
        Slieder_BalanceTool.FadeToTab(Slieder.TTabSelection.SELECT_FILE)
    End Sub
#End Region

#Region "--- Download Start ---"

    ''' <summary>
    ''' Serves as both start and cancel. While isDownloadMode is True, a click only raises
    ''' cancelCurrentAction, which the running loop reads after each task and while waiting for the
    ''' device. Otherwise it builds the queue, then dequeues and runs tasks one at a time until the
    ''' queue is empty, a task throws, or the user cancels. Application.DoEvents in the Finally
    ''' block pumps the message queue, which lets such a cancel click be handled while this loop
    ''' still runs.
    ''' </summary>
    Private Sub Button_Download_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Download_Start.Click
        Dim b As Button = DirectCast(sender, Button)

        If isDownloadMode = True Then
            cancelCurrentAction = True
        Else
            Download_DownloadStart()

            ' taskCount is fixed before the loop, so the "Progress Task i/n" title keeps the
            ' original total while the queue shrinks. For three tasks the titles read 1/3, 2/3 and
            ' 3/3.
            Dim taskCount As Integer = taskListCollection.Count
            Dim actTaskIndex As Integer = 1

            While taskListCollection.Count > 0
                Dim status As String = String.Empty
                Try
                    status = String.Format("Progress Task {0}/{1}", actTaskIndex, taskCount)

                    Dim actTaskItem As TTaskListItem = taskListCollection.Dequeue
                    'Init InformationInfo
                    Download_InitInformationBox(status, "Init Download...")

                    'Change Serial-Port Parameters for task
                    modSerialport_ChangeSettings(Tools.InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting), modSerialport.TPortChangeOptions.None)

                    'select current task on listview
                    frmUniversalDownload_SelectCurrentTask(actTaskIndex)

                    'Do task
                    modSerialport_OpenPort(True)
                    ' Runs the task: the device method receives the stored data and file, which
                    ' are both empty strings for the language-clear task. The saved serial
                    ' settings were reapplied and the port opened just before, so each task starts
                    ' from the configured parameters.
                    actTaskItem.downloadDelegate.Invoke(actTaskItem.data, actTaskItem.file)
                    ' The log text comes from list item actTaskIndex-1, which matches this task
                    ' only because the queue and the list were built together.
                    modLogging_WriteToLog("Task done: " & Me.ListView_DownloadTask.Items(actTaskIndex - 1).Text, TraceEventType.Information)

                    ' Only when more tasks remain: the port is closed and reconfigured, and the
                    ' device state is checked for bit value 2, which the code treats as ready.
                    ' After the last task there is no wait.
                    If taskListCollection.Count > 0 Then
                        'Prepare for next task
                        modSerialport_ClosePort()
                        'Change Serial-Port Parameters for task
                        modSerialport_ChangeSettings(Tools.InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting), modSerialport.TPortChangeOptions.None)

                        'check if the balance ready for next run
                        Dim state As TDeviceState = selectedDevice.GetDeviceState()
                        Dim isReady As Boolean = (CByte(state) And 2) > 0
                        If Not isReady Then
                            ' The wait window appears only if the first check reports not ready;
                            ' the Finally block below closes it.
                            frmWorkInProgress.Show(Me, Slieder_BalanceTool.selectedTab, "Wait until Balance ready for next Task.", True)
                        End If
                        ' Each pass opens the port only for the state read and closes it again. If
                        ' opening fails or the read throws, state keeps its previous value, so the
                        ' loop keeps waiting until the device reports ready or cancelCurrentAction
                        ' is set.
                        While Not (isReady Or cancelCurrentAction)
                            'wait 300ms and try reopen port for next task
                            delay_ms(300)
                            Try
                                If modSerialport_OpenPort(True) Then
                                    state = selectedDevice.GetDeviceState()
                                End If
                            Catch ex As Exception
                                modLogging_WriteToLog(ex)
                            Finally
                                modSerialport_ClosePort()
                            End Try
                            isReady = (CByte(state) And 2) > 0
                        End While

                    End If
                    Me.Update()
                Catch ex As Exception
                    'error occurs
                    VDialog.Show(Me, "Download Error: " & ex.Message)
                    ' On any exception the error is shown, the current line is marked failed, and
                    ' Exit While leaves after the Finally block runs. The cancel check below is
                    ' then skipped, and any remaining tasks stay queued until the next rebuild
                    ' clears them.
                    Download_InitInformationBox(status, "Download Failed...")
                    frmUniversalDownload_UpdateCurrentTask(actTaskIndex, False)
                    modLogging_WriteToLog(ex)
                    Exit While
                Finally
                    ' Runs after success, failure or exit: it closes any wait window, repaints,
                    ' processes pending UI events, and closes the serial port before the next task
                    ' or the end.
                    frmWorkInProgress_Close()
                    Me.Invalidate()
                    Application.DoEvents()
                    modSerialport_ClosePort()

                End Try
                ' A cancel marks the current line failed even when its download itself completed,
                ' and stops before the next task.
                If cancelCurrentAction = True Then
                    Download_InitInformationBox("Download Aborted", "Download aborted by user...")
                    frmUniversalDownload_UpdateCurrentTask(actTaskIndex, False)
                    Exit While
                Else
                    frmUniversalDownload_UpdateCurrentTask(actTaskIndex, True)
                End If


                actTaskIndex += 1
            End While
            ' Reached after the queue empties, after a failure or after a cancel; it resets the
            ' flags and asks the user what to do next.
            Download_DownloadFinished()
            Me.Refresh()
        End If 'end else

    End Sub

    ''' <summary>
    ''' Resets the information box for a new task. The time and byte labels are hidden with zero
    ''' values, the status line shows statusText, and the progress bar restarts at 0 of 100.
    ''' </summary>
    Private Sub Download_InitInformationBox(ByVal title As String, ByVal statusText As String)
        ' remaining time (0) and file size (0/0) are hidden until nedded
        Download_SetTimeRemain(0, False)
        Download_SetByteStatus("0/0 kB", False)
        Download_SetStatusLine(statusText)
        Download_InitProgressbar(100)

        GroupBox_DownloadInfo.Text = title
    End Sub
    ''' <summary>
    ''' Clamps values above the bar's Maximum, because a ProgressBar throws for a Value beyond its
    ''' range. For example, 130 on a 0-100 bar is shown as 100.
    ''' </summary>
    Public Sub Download_ProgressBar_SetProgress(ByVal value As Integer)
        If value > ProgressBar_Download.Maximum Then
            value = ProgressBar_Download.Maximum
        End If
        ProgressBar_Download.Value = value
    End Sub
    ''' <summary>
    ''' Formats seconds as mm:ss: 135 gives minute 2 and second 15, shown as 02:15. Negative values
    ''' show --:--. The visible flag hides or shows both the value and its title label.
    ''' </summary>
    Public Sub Download_SetTimeRemain(ByVal sec As Integer, Optional ByVal visible As Boolean = True)
        If sec >= 0 Then
            Dim minute As Integer = Math.Floor(sec / 60)
            Dim second As Integer = sec - (minute * 60)
            Label_DownloadTime.Text = String.Format("{0:00}:{1:00}", minute, second)
        Else
            Label_DownloadTime.Text = String.Format("--:--") 'draw long line
        End If
        Label_DownloadTime.Visible = visible
        Label_DownloadTimeTitle.Visible = visible
    End Sub
    ''' <summary>
    ''' Shows a preformatted size text, such as the "0/0 kB" placeholder, exactly as given.
    ''' </summary>
    Public Sub Download_SetByteStatus(ByVal state As String, Optional ByVal visible As Boolean = True)
        Label_DownloadSize.Text = state
        Label_DownloadSize.Visible = visible
    End Sub
    ''' <summary>
    ''' Static maxCount keeps the last positive target across calls, so a caller can pass the total
    ''' once and later only the current count. (0, 2048) shows 0/2048 Bytes, and a later (1024)
    ''' shows 1024/2048 Bytes. A target of 0 or less leaves the stored total unchanged. With visible
    ''' False the text is not updated, only hidden.
    ''' </summary>
    Public Sub Download_SetByteStatus(ByVal actBytes As Long, Optional ByVal targetBytes As Long = -1, Optional ByVal visible As Boolean = True)
        Static maxCount As Long = 0

        If visible Then
            If targetBytes > 0 Then
                maxCount = targetBytes
            End If
            Label_DownloadSize.Text = String.Format("{0}/{1} Bytes", actBytes, maxCount)
        End If
        Label_DownloadSize.Visible = visible
    End Sub
    Public Sub Download_SetStatusLine(ByVal status As String, Optional ByVal visible As Boolean = True)
        Label_DownloadStatus.Text = status
        Label_DownloadStatus.Visible = visible
    End Sub
    ''' <summary>
    ''' Restarts the bar at 0. Value is reset before the new Maximum is applied, then the step width
    ''' and style are set.
    ''' </summary>
    Public Sub Download_InitProgressbar(ByVal max As Integer, Optional ByVal stepWidth As Integer = 1, _
                                        Optional ByVal barStyle As ProgressBarStyle = ProgressBarStyle.Continuous)
        With ProgressBar_Download
            .Minimum = 0
            .Value = .Minimum
            .Maximum = max
            .Step = stepWidth
            .Style = barStyle
        End With
    End Sub
    ''' <summary>
    ''' Puts the final status on the status line and hides the remaining-time display.
    ''' </summary>
    Public Sub Download_FinishedTask(ByVal status As String)
        Download_SetStatusLine(status, True)
        Download_SetTimeRemain(0, False)
    End Sub

    ''' <summary>
    ''' Sets runDownload, which the panel-changing handler uses to block leaving the download tab,
    ''' and clears any stale cancel. It then rebuilds the queue from the panels, so a retry starts
    ''' with a complete list.
    ''' </summary>
    Private Sub Download_DownloadStart()
        runDownload = True
        cancelCurrentAction = False
        MakeTaskListFromSelectedDropDown()
        Button_DownloadPrev.Enabled = False

        Button_Download_Start.ImageIndex = 0
        modLogging_WriteToLog("Start Download.", TraceEventType.Start)
    End Sub
    ''' <summary>
    ''' Clears the cancel and run flags and re-enables navigation before showing the end dialog.
    ''' Retry reruns the start handler, which rebuilds and runs the queue; that nested run shows its
    ''' own end dialog before this call returns. No moves to device selection, and any other result
    ''' stays on the download tab.
    ''' </summary>
    Private Sub Download_DownloadFinished()
        cancelCurrentAction = False 'clear aborted
        runDownload = False

        Button_DownloadPrev.Enabled = True
        Button_Download_Start.ImageIndex = 1
        Button_Download_Start.Enabled = True
        modLogging_WriteToLog("Stop Download.", TraceEventType.Stop)

        'show dialog end with repeat, end and back
        Dim dialogEnd As New frmDialogEnd
        Dim d As DialogResult = dialogEnd.ShowDialog()

        If d = DialogResult.Retry Then
            Button_Download_Start_Click(Button_Download_Start, New EventArgs)
        ElseIf d = DialogResult.No Then
            Slieder_BalanceTool.FadeToTab(Slieder.TTabSelection.SELECT_DEVICE)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Converts the 1-based task number to the list index and marks that item with selectedFont.
    ''' </summary>
    Private Sub frmUniversalDownload_SelectCurrentTask(ByVal currentTaskIndex As Integer)
        Dim index As Integer = currentTaskIndex - 1
        With Me.ListView_DownloadTask.Items(index)
            .Font = selectedFont 'set current font
        End With
    End Sub
    ''' <summary>
    ''' Image 1 marks a task as succeeded and image 0 as failed. The index is again the 1-based task
    ''' number minus one.
    ''' </summary>
    Private Sub frmUniversalDownload_UpdateCurrentTask(ByVal currentTaskIndex As Integer, ByVal StateOfSuccess As Boolean)
        Dim index As Integer = currentTaskIndex - 1
        With Me.ListView_DownloadTask.Items(index)
            If StateOfSuccess = True Then
                .ImageIndex = 1
            Else
                .ImageIndex = 0
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs before the slider leaves a tab, and setting args.Cancel keeps the current tab. Leaving
    ''' device selection verifies the device. Leaving file selection records the device name that
    ''' SelectFiles_UpdateView compares on return. Leaving the download tab is refused while
    ''' runDownload is True.
    ''' </summary>
    Private Sub Slider_PanelChangedEvent(ByVal sender As Object, ByRef args As Components.Slieder.SliederCancelEventArgs) Handles Slieder_BalanceTool.panelChanging
        Dim p As Panel = DirectCast(sender, Panel)
        modLogging_WriteToLog(String.Format("Change Tag from {0} to {1}.", args.currentIndex, args.targetIndex), Diagnostics.TraceEventType.Information)
        Select Case args.currentIndex
            Case Slieder.TTabSelection.SELECT_DEVICE
                'next prev info tabs
                SelectDevice_PanelChangeEvent(args)
            Case Slieder.TTabSelection.SELECT_FILE
                'next prev editor/file options tabs
                lastSelectedDevice = selectedDevice.ToString
            Case Slieder.TTabSelection.DOWNLOAD
                If runDownload = True Then
                    args.Cancel = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Cancels the tab change when no list entry is selected. Otherwise a device is verified only
    ''' if selectedDevice is Nothing, which the prepare handler ensures on each entry to this tab.
    ''' On success the work-in-progress window is left open, and the next tab's prepare handler
    ''' closes it.
    ''' </summary>
    Private Sub SelectDevice_PanelChangeEvent(ByRef args As Components.Slieder.SliederCancelEventArgs)
        If ListBox_DeviceList.SelectedIndex < 0 Then
            VDialog.Show("Select a Device form the List above, before you switch the tab.", "Select Device", MessageBoxButtons.OK, MessageBoxIcon.Error)
            args.Cancel = True
        Else
            frmWorkInProgress.Show(Me, Slieder_BalanceTool, "Check Interface...", True)

            If selectedDevice Is Nothing Then
                'read from button
                Dim task As String = String.Empty
                Dim selected As ElbeliaDevice
                ' The selected list entry holds the device type, converted to the enum through
                ' Integer.
                Dim selectedType As ElbeliaDeviceTyp = CInt(ListBox_DeviceList.SelectedItem)

                selected = Nothing
                ' Advanced devices get their type and options from
                ' OtherDevice.SelectTypAndOptions; other types go through
                ' frmMain_CheckSelectedDevice. Any non-empty task text left after the check is
                ' logged and shown as the failure reason.
                If selectedType = ElbeliaDeviceTyp.Advanced Then
                    selected = OtherDevice.SelectTypAndOptions
                Else
                    selected = frmMain_CheckSelectedDevice(selectedType, task)
                End If

                If selected Is Nothing Then
                    'no valid balance connected
                    If task <> String.Empty Then
                        'Check ended with error
                        modLogging_WriteToLog("Device verify failed with message:" & vbCrLf & task, TraceEventType.Information)

                        VDialog.Show(task, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    args.Cancel = True
                Else
                    selectedDevice = selected
                    modLogging_WriteToLog(selected.ToString & " verified.", TraceEventType.Information)
                End If
            End If

            ' A pending cancel flag is consumed here: it is cleared, and the tab change is refused
            ' even if verification succeeded.
            If cancelCurrentAction = True Then
                cancelCurrentAction = False
                args.Cancel = True
                modLogging_WriteToLog("Aborted by user.", Diagnostics.TraceEventType.Error)
            End If

            StatusLine_SetStatus(String.Empty)
            If Not args.Cancel Then
                ' The status bar shows the interface and the device only when the change goes
                ' ahead.
                StatusLine_SetInterfaceAndBalance(Tools.InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting), selectedDevice)
                modLogging_WriteToLog("Selected Interface: " & My.Settings.serialPortSetting, Diagnostics.TraceEventType.Information)
                modLogging_WriteToLog("selected Device: " & selectedDevice.ToString, Diagnostics.TraceEventType.Information)
            Else
                frmWorkInProgress_Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs when the slider prepares a tab, and sender carries the tab index, converted with CInt.
    ''' Entering device selection resets selectedDevice, which forces a fresh verification the next
    ''' time that tab is left.
    ''' </summary>
    Private Sub Slieder_BalanceTool_panelPrepare(ByVal sender As Object, ByVal e As Components.Slieder.SliederPrepareEventArgs) Handles Slieder_BalanceTool.panelPrepare
        Select Case CInt(sender)
            Case Slieder.TTabSelection.SELECT_DEVICE
                'Reset Selected Device and Button List with Device 
                SelectDevice_UpdateView()
                frmWorkInProgress_Close()
                selectedDevice = Nothing
                modLogging_WriteToLog("Enter SelectDevice Panel.", TraceEventType.Information)
            Case Slieder.TTabSelection.SELECT_FILE
                'set Deviceoptions
                Try
                    ' Reads the device info to learn its options. If that throws, deviceOptions is
                    ' set to NONE and the view is still built, so the file tab always opens.
                    frmWorkInProgress.Show(Me, Slieder_BalanceTool, "Update Device Info", False)
                    'Get Deviceinfo for options
                    selectedDevice.UpdateDeviceInfo()
                    SelectFiles_UpdateView()
                    modLogging_WriteToLog("Enter SelectFile Panel.", TraceEventType.Information)
                Catch ex As Exception
                    selectedDevice.deviceOptions = TDeviceOptions.NONE

                    SelectFiles_UpdateView()
                    modLogging_WriteToLog(ex)
                Finally
                    frmWorkInProgress_Close()
                End Try
            ' Entering the download tab builds the queue only to list the tasks. Start is enabled
            ' only when at least one task exists, and Download_DownloadStart rebuilds the same
            ' list before running.
            Case Slieder.TTabSelection.DOWNLOAD
                'Build task list from the selected panels
                MakeTaskListFromSelectedDropDown()

                Download_InitInformationBox("Shows the download progress", "Press the Start-Button to Download...")
                frmWorkInProgress_Close()
                Button_Download_Start.Enabled = taskListCollection.Count > 0
                modLogging_WriteToLog("Enter Donwload Panel.", TraceEventType.Information)
        End Select

    End Sub

    Private Sub Button_SelectFileNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_SelectFileNext.Click
        Slieder_BalanceTool.FadeToTab(Slieder.TTabSelection.DOWNLOAD)
    End Sub
    Private Sub Button_SelectFilePrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_SelectFilePrev.Click
        Slieder_BalanceTool.FadeToTab(Slieder.TTabSelection.SELECT_DEVICE)
    End Sub

#Region "--- Statusline ---"
    Private Sub StatusLine_ClearAll()
        ToolStripStatusLabel_Status.Text = String.Empty
        StatusLine_ClearInterfaceAndBalance()
    End Sub
    Private Sub StatusLine_ClearInterfaceAndBalance()
        ToolStripStatusLabel_Balance.Text = String.Empty
        ToolStripStatusLabel_Balance.DisplayStyle = ToolStripItemDisplayStyle.None

        ToolStripStatusLabel_Interface.Text = String.Empty
        ToolStripStatusLabel_Interface.DisplayStyle = ToolStripItemDisplayStyle.None
    End Sub
    ''' <summary>
    ''' The device image is looked up by device type and written straight into the label's Image
    ''' through TryGetValue. The interface text lists name, baud rate, parity, data bits, stop bits
    ''' and handshake, comma-separated after a leading colon.
    ''' </summary>
    Private Sub StatusLine_SetInterfaceAndBalance(ByVal settings As Tools.InterfaceForm.TInterfaceSetting, _
                                                  ByVal device As ElbeliaDevice)
        Dim s As String
        modDeclaration.deviceImageList.TryGetValue(device.typ, ToolStripStatusLabel_Balance.Image)

        ToolStripStatusLabel_Balance.Text = ": " & device.ToString
        ToolStripStatusLabel_Balance.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText

        s = String.Format(": {0},{1},{2},{3},{4},{5}", settings.name, settings.baudrate, _
                                    settings.parity.ToString, settings.databits, _
                                    settings.stopbits.ToString, settings.handshake.ToString)
        ToolStripStatusLabel_Interface.Text = s
        ToolStripStatusLabel_Interface.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText

    End Sub
    ''' <summary>
    ''' Nothing is ignored. While the work-in-progress window exists, the text goes to its label;
    ''' otherwise it goes to the status strip.
    ''' </summary>
    Private Sub StatusLine_SetStatus(ByVal text As String)
        If text Is Nothing Then
            Exit Sub
        ElseIf frmWorkInProgress.Created Then
            frmWorkInProgress.Label_Status.Text = text
            delay_ms(1)
        Else
            ToolStripStatusLabel_Status.Text = text
        End If
    End Sub

#End Region

#Region "--- Form Events ---"

    ''' <summary>
    ''' Sets the en-US culture before anything is formatted and loads the settings. The saved serial
    ''' settings are then parsed from their string form to display them and initialise the port.
    ''' Intern mode is checked first, so it wins when both startup flags are set.
    ''' </summary>
    Private Sub frmUniversalDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        My.Application.ChangeCulture("en-us")
        frmProperties.Init_Settings()
        ' invisible Items
        Me.MenuItem_Tools.Visible = False
        ' init Comport
        Dim settings As Tools.InterfaceForm.TInterfaceSetting = Tools.InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting)
        Update_Interface_Info(settings)
        modSerialport_InitPort(settings)

        InitBalancesForSelection()
        'Init statusbar
        StatusLine_ClearAll()
        'select the only avalibale Language
        Language_InitFileInfo()

        'Init Download Tool V850
        Init_V850_ErrorMessages()

        If My.Application.isModeIntern = True Then
            SetModeIntern(True)
        ElseIf My.Application.isServiceMode = True Then
            SetModeService(True)
        End If
    End Sub
    ''' <summary>
    ''' Ensures no wait window outlives the form and the serial port is released on close.
    ''' </summary>
    Private Sub frmUniversalDownload_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' remove all Workinprogress GUIs
        frmWorkInProgress_Close()

        modSerialport_ClosePort()
    End Sub

    ''' <summary>
    ''' Closes the shared work-in-progress window; many paths call it whether or not that window is
    ''' currently shown.
    ''' </summary>
    Private Sub frmWorkInProgress_Close()
        frmWorkInProgress.Close()
        delay_ms(10)
    End Sub

    ''' <summary>
    ''' Assigns toolMode outright rather than combining bits, so enabling intern replaces service
    ''' mode. Intern shows the tools menu with both the language converter and the EEPROM writer.
    ''' </summary>
    Private Sub SetModeIntern(ByVal enable As Boolean)
        toolMode = If(enable, TToolMode.INTERN, TToolMode.NORMAL)
        ' Tools Menu visible/unvisible
        MenuItem_Tools.Visible = enable

        'Language Converter
        menuitem_LanguageConverter.Visible = enable
        'EEprom writer
        menuitem_eepromwriter.Visible = enable
        'Hint Label on mainscreen
        Label_Mode_ServiceIntern.Visible = enable
        Label_Mode_ServiceIntern.Text = "Intern mode"
        modLogging_WriteToLog(If(enable, "Tool runs in intern mode.", "Tool exit from intern mode and runs in normal mode"), TraceEventType.Information)
    End Sub

    ''' <summary>
    ''' Works like SetModeIntern, but the language converter stays hidden in service mode. Disabling
    ''' returns toolMode to NORMAL whatever it was before.
    ''' </summary>
    Private Sub SetModeService(ByVal enable As Boolean)
        toolMode = If(enable, TToolMode.SERVICE, TToolMode.NORMAL)

        ' Tools Menu visible/unvisible
        MenuItem_Tools.Visible = enable

        'Language Converter
        menuitem_LanguageConverter.Visible = False
        'EEprom writer
        menuitem_eepromwriter.Visible = enable
        'Hint Label on mainscreen
        Label_Mode_ServiceIntern.Visible = enable
        Label_Mode_ServiceIntern.Text = "Service mode"

        modLogging_WriteToLog(If(enable, "Tool runs in servicepersonal Mode.", "Tool exit from service mode and runs in normal mode"), TraceEventType.Information)
    End Sub

#End Region

#Region "--- Main Menu ---"

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_Exit.Click
        Me.Close()
    End Sub
    Private Sub ToolStripMenuItem_ClientInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_ClientInfo.Click
        Dim w As New Tools.WClientInfoTool.frmWClientTool
        ' Each click opens a new client-info window, handed the saved serial settings.
        w.Show(Me, Tools.InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting))
    End Sub

    Private Sub ToolStripMenuItem_CalCor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_CalCor.Click
        frmKalKorrektur.ShowDialog()
    End Sub

    'TOOLS
    'Language Converter
    Private Sub menuitem_LanguageConverter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuitem_LanguageConverter.Click
        ' Equality test: only a toolMode of exactly INTERN opens the converter.
        If toolMode <> TToolMode.INTERN Then Exit Sub
        Dim langConv As New Tools.LanguageConverter.LanguageConverter
        langConv.ShowDialog()
    End Sub
    'EEprom writer
    Private Sub menuitem_eepromwriter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuitem_eepromwriter.Click
        Dim eew As New Tools.EepromWriter.EEWriter
        ' The writer receives the saved interface settings and a flag telling whether the INTERN
        ' bit is set, tested with a bitwise And.
        eew.ShowDialog(Tools.InterfaceForm.TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting), (toolMode And TToolMode.INTERN) = TToolMode.INTERN)
    End Sub

    'OPTIONS
    'Settings
    Private Sub ToolStripMenuItem_Properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_Properties.Click
        frmProperties.ShowDialog()
    End Sub

    'HELP
    'About
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_About.Click
        frmAboutBox.ShowDialog()
        ' When the about box leaves "Unlock" in its Tag, service mode toggles. From SERVICE it
        ' returns to NORMAL, and from NORMAL or INTERN it switches to SERVICE.
        If CStr(frmAboutBox.Tag) = "Unlock" Then
            SetModeService(toolMode <> TToolMode.SERVICE)
        End If
    End Sub
    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_Help.Click
        ' Opens the manual through the shell, using a path relative to the current working
        ' directory.
        Process.Start("Files\UniversalDownloadManual.pdf")
    End Sub

#End Region

End Class
