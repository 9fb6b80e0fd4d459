Imports System.IO
Imports Elbelia.Applications.UniversalDownload
Imports Elbelia.Components.Slieder
Imports Elbelia.Tools.InterfaceForm
Imports Xunit

''' <summary>
''' The device jobs against the balance stand-in.
''' </summary>
<Collection("program")>
Public Class DeviceTests
    ''' <summary>
    ''' An EP 2200 reporting three options, which match the draft shield, slide-in and language
    ''' panels the tests expect; tests append further flags to this string.
    ''' </summary>
    Private Const EP As String = "--name ""EP 2200"" --software A00-0107-03 --options draftshield,slidein,language"

    ''' <summary>
    ''' The stored setting is the port, a comma, then the format, for example
    ''' "/dev/ttyUSB0,9600,7,Even,One,None"; every test that calls this does so before RunProgram.
    ''' </summary>
    Private Shared Sub UseBalancePort(Optional ByVal format As String = "9600,7,Even,One,None")
        Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & "," & format
    End Sub

    ''' <summary>
    ''' Selects the device, clicks Next and answers the dialogs that appear, in order, with the
    ''' given results; the tests treat an empty returned list as meaning that no dialog was shown.
    ''' </summary>
    Private Shared Function NextTab(ByVal main As frmUniversalDownload, ByVal device As ElbeliaDeviceTyp, ParamArray answers As DialogResult()) As List(Of String)
        main.ListBox_DeviceList.SelectedItem = device
        Return AnswerDialogs(Sub() main.Button_Device_Next.PerformClick(), answers)
    End Function

    <Fact>
    Public Sub DeviceCheckShowsThePanelsOfTheOptionsTheDeviceReports()
        Using balance As New BalanceOnPty(EP)
            UseBalancePort()
            RunProgram({},
                Sub(main)
                    Assert.Empty(NextTab(main, ElbeliaDeviceTyp.EP))
                    ' The device check succeeded, so the slider has moved on to the third panel.
                    Assert.Same(main.Slieder_BalanceTool.collapsablePanel3, main.Slieder_BalanceTool.selectedTab)
                    Assert.Equal(ElbeliaDeviceTyp.EP, selectedDevice.typ)
                    Assert.True(main.DropDownPanel_Draftshield.Visible)
                    Assert.True(main.DropDownPanel_SlideInModul.Visible)
                    Assert.True(main.DropDownPanel_Language.Visible)
                    Assert.False(main.DropDownPanel_DryerUnit.Visible)
                    Assert.False(main.DropDownPanel_Loadcell.Visible)
                End Sub)
            ' Checked after RunProgram has returned, so these are all the queries the device check
            ' sent.
            Assert.True(balance.Got("BID"))
            Assert.True(balance.Got("DSID"))
        End Using
        ' Modules whose ID query gets no answer still show their panels, and so do the others.
        Using balance As New BalanceOnPty(EP & " --silent SIID,DSID")
            ' The port setting written by UseBalancePort earlier in this test still applies, so it
            ' is not written again.
            RunProgram({},
                Sub(main)
                    Assert.Empty(NextTab(main, ElbeliaDeviceTyp.EP))
                    Assert.True(main.DropDownPanel_Draftshield.Visible)
                    Assert.True(main.DropDownPanel_SlideInModul.Visible)
                    Assert.True(main.DropDownPanel_Language.Visible)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub WrongDeviceTypeIsAskedAndNoRefusesIt()
        ' The device reports itself as an XM50 with a dryer option while the test selects EP.
        Using balance As New BalanceOnPty("--name XM50 --software C00-0102-01 --bid2 C00-0102-01 --options dryer")
            UseBalancePort()
            RunProgram({},
                Sub(main)
                    Dim messages = NextTab(main, ElbeliaDeviceTyp.EP, DialogResult.No)
                    Assert.Contains(messages, Function(m) m.Contains("Found Device is a XM50 instead of a EP"))
                    Assert.True(messages.Any(Function(m) m.Contains("Device typ does not match.")), String.Join(" | ", messages))
                    ' Answering No leaves the slider on the second panel, the device list.
                    Assert.Same(main.Slieder_BalanceTool.collapsablePanel2, main.Slieder_BalanceTool.selectedTab)

                    ' Answering Yes takes over the found type, so the panels follow the XM50
                    ' options: the dryer panel is shown and the draft shield panel is hidden.
                    NextTab(main, ElbeliaDeviceTyp.EP, DialogResult.Yes)
                    Assert.Equal(ElbeliaDeviceTyp.XM50, selectedDevice.typ)
                    Assert.True(main.DropDownPanel_DryerUnit.Visible)
                    Assert.False(main.DropDownPanel_Draftshield.Visible)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub SmartboxInFrontIsAskedAndTakenOver()
        Using balance As New BalanceOnPty(EP & " --smartbox X0X-0105-01")
            UseBalancePort()
            RunProgram({},
                Sub(main)
                    ' The single dialog reports the Smartbox, and answering Yes makes the Smartbox
                    ' the selected device instead of the EP.
                    Dim messages = NextTab(main, ElbeliaDeviceTyp.EP, DialogResult.Yes)
                    Assert.Contains(messages, Function(m) m.Contains("A Smartbox is connected"))
                    Assert.Equal(ElbeliaDeviceTyp.Smartbox, selectedDevice.typ)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub IskBehindASmartboxIsTakenWithTheSmartboxCode()
        Using balance As New BalanceOnPty("--name ""ISK 1"" --software X00-0101-01 --bid2 ISK --smartbox X0X-0105-01")
            ' This device is reached with 8 data bits and no parity instead of the default 7 data
            ' bits with even parity.
            UseBalancePort("9600,8,None,One,None")
            RunProgram({},
                Sub(main)
                    ' No dialog appears here, and the selected device is a Device490 flagged as
                    ' having a Smartbox connected.
                    Assert.Empty(NextTab(main, ElbeliaDeviceTyp.IBK_ITK_ISK))
                    Assert.IsType(Of Device490)(selectedDevice)
                    Assert.True(selectedDevice.isSmartboxConnected)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AutoFindNamesAndSelectsTheDevice()
        Using balance As New BalanceOnPty(EP)
            UseBalancePort()
            RunProgram({},
                Sub(main)
                    ' The only dialog is the confirmation naming the found type, and OK both
                    ' selects EP in the list and moves on to the third panel.
                    Dim messages = AnswerDialogs(Sub() main.Button_AutoFindDevice.PerformClick(), DialogResult.OK)
                    Assert.Contains(messages, Function(m) m.Contains("Device is EP. Continue?"))
                    Assert.Equal(ElbeliaDeviceTyp.EP, main.ListBox_DeviceList.SelectedItem)
                    Assert.Same(main.Slieder_BalanceTool.collapsablePanel3, main.Slieder_BalanceTool.selectedTab)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AutoInterfaceSettingsStoreThePortThatAnswersState()
        Using balance As New BalanceOnPty(EP)
            ' Points the setting at a port with no device, so the stored setting can only end up
            ' on ttyUSB0 if the automatic search found it.
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = "/dev/ttyNONE0,9600,8,None,One,None"
            RunProgram({},
                Sub(main)
                    main.CheckBox_Interface_AutoSettings.Checked = True
                    NextTab(main, ElbeliaDeviceTyp.EP)
                    Assert.StartsWith(BalanceOnPty.PORT & ",", Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting)
                    Assert.Equal(ElbeliaDeviceTyp.EP, selectedDevice.typ)
                End Sub)
            ' STATE is the query the automatic search sent to the answering port.
            Assert.True(balance.Got("STATE"))
        End Using
    End Sub

    <Fact>
    Public Sub SeveralAnsweringPortsAreOfferedInAList()
        ' Two devices answer on ttyUSB0 and ttyUSB1, so the automatic search finds more than one
        ' port.
        Using first As New BalanceOnPty(EP), second As New BalanceOnPty(EP, "/dev/ttyUSB1")
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = "/dev/ttyNONE0,9600,8,None,One,None"
            RunProgram({},
                Sub(main)
                    Dim offered As String() = Nothing
                    ' Registered before the click that opens the list; the predicate accepts any
                    ' form with a ListBox except the main window, and the handler picks the
                    ' ttyUSB1 entry and accepts it.
                    WhenShown(Of Form)(Sub(dialog)
                                           Dim list = dialog.Controls.OfType(Of ListBox).Single()
                                           offered = list.Items.Cast(Of String).ToArray()
                                           list.SelectedIndex = Array.FindIndex(offered, Function(t) t.StartsWith("/dev/ttyUSB1"))
                                           dialog.AcceptButton.PerformClick()
                                       End Sub, Function(f) f.Controls.OfType(Of ListBox).Any() AndAlso Not TypeOf f Is frmUniversalDownload)
                    main.CheckBox_Interface_AutoSettings.Checked = True
                    NextTab(main, ElbeliaDeviceTyp.EP)
                    ' Exactly one entry for each answering port.
                    Assert.Equal(2, offered.Length)
                    Assert.StartsWith("/dev/ttyUSB1,", Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting)
                    Assert.Equal(ElbeliaDeviceTyp.EP, selectedDevice.typ)
                End Sub)
            ' The chosen second port is the one the device check then queried.
            Assert.True(second.Got("BID"))
        End Using
    End Sub

    <Fact>
    Public Sub InterfaceDialogTalksToTheDeviceAndOkStoresTheSetting()
        Using balance As New BalanceOnPty(EP)
            UseBalancePort("19200,8,None,One,None")
            RunProgram({},
                Sub(main)
                    ' Registered before Button_Change opens the interface dialog, so the handler
                    ' runs once it is shown.
                    WhenShown(Of frmInterface)(
                        Sub(dialog)
                            ' Typing BID and pressing Return sends the query, and the device name
                            ' appearing in the output shows the reply was read back.
                            TypeInto(dialog.TextBox_Input, "type BID", "key Return")
                            Assert.True(WaitFor(Function() dialog.TextBox_Output.Text.Contains("EP 2200")), "answer shown: " & dialog.TextBox_Output.Text)
                            ' "&" and "(" are typed text, not the history keys Up and Down.
                            TypeInto(dialog.TextBox_Input, "type A&(")
                            Assert.True(WaitFor(Function() dialog.TextBox_Input.Text = "A&("), "typed: " & dialog.TextBox_Input.Text)
                            dialog.Button_Interface_Ok.PerformClick()
                        End Sub)
                    main.Button_Change.PerformClick()
                    ' OK stores the port together with the format the dialog was opened with, and
                    ' the main form's baud label follows it.
                    Assert.Equal(BalanceOnPty.PORT & ",19200,8,None,One,None", Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting)
                    Assert.Equal("19200", main.Label_Device_Baudrate.Text)
                End Sub)
            Assert.True(balance.Got("BID"))
            ' Checks that no empty line was received, which would mean Return had sent the input a
            ' second time.
            Assert.False(balance.Got(""), "Enter sent the line a second time, empty")
        End Using
    End Sub

    <Fact>
    Public Sub CalibrationCorrectionReadsAndWritesTheRegister()
        ' KALLE answers with the head 4000: a little-endian value.
        Using balance As New BalanceOnPty(EP & " --register KALKOR=" & modTools_DoubleToExtFloatString(1.5, False) & " --register KALLE=4000" & modTools_DoubleToExtFloatString(1.5, True))
            UseBalancePort()
            RunProgram({},
                Sub(main)
                    WhenShown(Of frmKalKorrektur)(
                        Sub(dialog)
                            For Each register As String In {"KALKOR", "KALLE"}
                                dialog.TextBox_Register.Text = register
                                dialog.Button_Read.PerformClick()
                                ' Compared to 6 decimal places, since the value makes a round trip
                                ' through the device's text format.
                                Assert.Equal(1.5, Double.Parse(dialog.TextBox_Value.Text), 6)
                                ' Each register is written twice, and after each write the value
                                ' box shows the new value.
                                For Each value As Double In {1.25, 0.3}
                                    dialog.TextBox_NewValue.Text = value.ToString()
                                    dialog.Button_Write.PerformClick()
                                    Assert.Equal(value, Double.Parse(dialog.TextBox_Value.Text), 6)
                                Next
                            Next
                            ' Closed inside the handler, since the menu click below is what opens
                            ' this dialog.
                            dialog.Close()
                        End Sub)
                    main.ToolStripMenuItem_CalCor.PerformClick()
                End Sub)
            ' Only the first written value, 1.25, is checked against what the device received, in
            ' the same encoding per register as at the start.
            Assert.True(balance.Got("KALKOR=" & modTools_DoubleToExtFloatString(1.25, False)))
            Assert.True(balance.Got("KALLE=" & modTools_DoubleToExtFloatString(1.25, True)))
        End Using
    End Sub

    <Fact>
    Public Sub ClientInfoShowsWhatTheDeviceAnswers()
        ' The device reports state 42, which should appear as "STATE 42" in the info text.
        Using balance As New BalanceOnPty(EP & " --state 42")
            UseBalancePort()
            RunProgram({},
                Sub(main)
                    main.ToolStripMenuItem_ClientInfo.PerformClick()
                    ' The info form is found by its caption among the open forms, and its first
                    ' TextBox holds the device's answers.
                    Dim info As Form = Application.OpenForms.Cast(Of Form).First(Function(f) f.Text = "Client Info")
                    Dim text As String = info.Controls.OfType(Of TextBox).First().Text
                    ' Closed before the assertions, so a failing assertion does not leave the form
                    ' open.
                    info.Close()
                    Assert.Contains("EP 2200", text)
                    Assert.Contains("STATE 42", text)
                End Sub)
        End Using
    End Sub
End Class
