Imports Elbelia.Applications.UniversalDownload
Imports Elbelia.Components.Slieder
Imports Xunit

<Collection("program")>
Public Class StartTests

    <Fact>
    Public Sub MainWindowListsTheDevicesAndTheStoredInterface()
        ' Port first and baud rate second; the two labels below show exactly these fields.
        Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = "/dev/ttyNONE0,19200,7,Even,Two,None"
        RunProgram({},
            Sub(main)
                ' Thirteen device types are listed, with XB selected at start.
                Assert.Equal(13, main.ListBox_DeviceList.Items.Count)
                Assert.Equal(ElbeliaDeviceTyp.XB, main.ListBox_DeviceList.SelectedItem)
                Assert.Equal("/dev/ttyNONE0", main.Label_Device_Port.Text)
                Assert.Equal("19200", main.Label_Device_Baudrate.Text)
                ' collapsablePanel2 is the device tab, which is selected at start.
                Assert.Same(main.Slieder_BalanceTool.collapsablePanel2, main.Slieder_BalanceTool.selectedTab)
                ' Without -mode the Tools menu is not offered.
                Assert.False(main.MenuItem_Tools.Available)
            End Sub)
    End Sub

    <Fact>
    Public Sub LeavingTheDeviceTabWithoutAnAnsweringDeviceIsRefused()
        Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = "/dev/ttyNONE0,9600,8,None,One,None"
        RunProgram({},
            Sub(main)
                ' Leaving for the file tab needs a device that answers. None answers on this port,
                ' so a message box appears and the device tab stays selected.
                Dim messages = AnswerDialogs(Sub() main.Slieder_BalanceTool.FadeToTab(Slieder.TTabSelection.SELECT_FILE))
                Assert.NotEmpty(messages)
                Assert.Same(main.Slieder_BalanceTool.collapsablePanel2, main.Slieder_BalanceTool.selectedTab)
            End Sub)
    End Sub

    <Fact>
    Public Sub InterfaceDefaultLinkAppliesTheSelectedDevicesSetting()
        Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = "/dev/ttyNONE0,19200,8,None,One,None"
        RunProgram({},
            Sub(main)
                ' selectedDevice is set directly, so the link applies the setting of an XM60
                ' dryer.
                selectedDevice = New Dryer(ElbeliaDeviceTyp.XM60)
                main.LinkLabel_SetInterfaceDefault.Links(0).Enabled = True
                ' The link is enabled by hand, and OnLinkClicked is called by reflection because
                ' it is protected.
                GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main.LinkLabel_SetInterfaceDefault, {New LinkLabelLinkClickedEventArgs(main.LinkLabel_SetInterfaceDefault.Links(0))})
                ' The port is kept and the rest replaced: 19200,8,None becomes 600,7,Even for this
                ' device.
                Assert.Equal("/dev/ttyNONE0,600,7,Even,One,None", Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting)
                Assert.Equal("600", main.Label_Device_Baudrate.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ModeSwitchesShowTheToolsMenu()
        ' Intern mode offers both tools.
        RunProgram({"-mode", "@runIntern"},
            Sub(main)
                Assert.True(main.MenuItem_Tools.Available)
                Assert.True(main.menuitem_LanguageConverter.Available)
                Assert.True(main.menuitem_eepromwriter.Available)
            End Sub)
        ' Service mode drops the language converter but keeps the EEPROM writer.
        RunProgram({"-mode", "service"},
            Sub(main)
                Assert.True(main.MenuItem_Tools.Available)
                Assert.False(main.menuitem_LanguageConverter.Available)
                Assert.True(main.menuitem_eepromwriter.Available)
            End Sub)
    End Sub
End Class
