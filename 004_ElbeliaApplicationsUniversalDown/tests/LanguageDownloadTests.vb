Imports System.IO
Imports Elbelia.Applications.UniversalDownload
Imports Elbelia.Components.Slieder
Imports Xunit

''' <summary>
''' The language panel and the language download against the balance stand-in.
''' </summary>
<Collection("program")>
Public Class LanguageDownloadTests

    <Fact>
    Public Sub ConvertedLanguagesAreWrittenToTheChosenSlotsAndShownAfterRefresh()
        Dim file As String = LanguageFileTests.ConvertWorkbook()
        Using balance As New BalanceOnPty("--name ""EP 2200"" --software A00-0107-03 --options language --language-version 3.07 --languages Espanol,Italiano,,,")
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    main.ListBox_DeviceList.SelectedItem = ElbeliaDeviceTyp.EP
                    AnswerDialogs(Sub() main.Button_Device_Next.PerformClick())
                    Assert.True(main.DropDownPanel_Language.Visible)
                    Assert.Equal("Espanol", main.DataGridView_StoredLanguage.Rows(0).Cells(0).Value)
                    Assert.Equal("Italiano", main.DataGridView_StoredLanguage.Rows(0).Cells(1).Value)

                    ChooseFileInNextDialog(file)
                    main.Button_Language_OpenLocal.PerformClick()
                    Dim slots As DataGridViewCellCollection = main.DataGridView_SelectLanguage.Rows(0).Cells
                    Assert.Equal("English", slots(0).Value)
                    Assert.Equal("Deutsch", slots(1).Value)
                    slots(0).Value = "Deutsch"
                    slots(1).Value = "English"
                    slots(2).Value = Nothing

                    main.DropDownPanel_MainDevice.Checked = False
                    main.Slieder_BalanceTool.FadeToTab(Slieder.TTabSelection.DOWNLOAD)
                    WhenShown(Of frmDialogEnd)(Sub(d) d.Button_Back.PerformClick())
                    Assert.Empty(AnswerDialogs(Sub() main.Button_Download_Start.PerformClick()))
                    Assert.Same(main.Slieder_BalanceTool.collapsablePanel2, main.Slieder_BalanceTool.selectedTab)

                    main.ListBox_DeviceList.SelectedItem = ElbeliaDeviceTyp.EP
                    AnswerDialogs(Sub() main.Button_Device_Next.PerformClick())
                    main.Button_Language_Refresh.PerformClick()
                    Assert.Equal("Deutsch", main.DataGridView_StoredLanguage.Rows(0).Cells(0).Value)
                    Assert.Equal("English", main.DataGridView_StoredLanguage.Rows(0).Cells(1).Value)
                    Assert.Equal("-", main.DataGridView_StoredLanguage.Rows(0).Cells(2).Value)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ClearAllLanguagesEmptiesEverySlot()
        Using balance As New BalanceOnPty("--name ""EP 2200"" --software A00-0107-03 --options language --languages Espanol,Italiano,,,")
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    main.ListBox_DeviceList.SelectedItem = ElbeliaDeviceTyp.EP
                    AnswerDialogs(Sub() main.Button_Device_Next.PerformClick())
                    main.DropDownPanel_MainDevice.Checked = False
                    main.DropDownPanel_Language.Checked = True
                    main.CheckBox_LanguageClearAll.Checked = True
                    main.Slieder_BalanceTool.FadeToTab(Slieder.TTabSelection.DOWNLOAD)
                    WhenShown(Of frmDialogEnd)(Sub(d) d.Button_Back.PerformClick())
                    Assert.Empty(AnswerDialogs(Sub() main.Button_Download_Start.PerformClick()))
                    main.ListBox_DeviceList.SelectedItem = ElbeliaDeviceTyp.EP
                    AnswerDialogs(Sub() main.Button_Device_Next.PerformClick())
                    Assert.Equal("-", main.DataGridView_StoredLanguage.Rows(0).Cells(0).Value)
                    Assert.Equal("-", main.DataGridView_StoredLanguage.Rows(0).Cells(1).Value)
                End Sub)
        End Using
    End Sub
End Class
