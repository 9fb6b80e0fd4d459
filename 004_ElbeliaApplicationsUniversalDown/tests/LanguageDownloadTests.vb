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
        ' ConvertWorkbook gives a language file with English, Deutsch and Francais in its first
        ' three slots, as the assertions below show.
        Dim file As String = LanguageFileTests.ConvertWorkbook()
        ' The same file without its third language, and a draftshield file chosen after it.
        Dim fewer As String = file & ".lang"
        ' Only the third language name is blanked; the rest of the file stays as converted.
        IO.File.WriteAllText(fewer, IO.File.ReadAllText(file).Replace("<Language3>Francais</Language3>", "<Language3></Language3>"))
        ' Only choosing this file matters here; its three bytes are never checked.
        Dim draftshield As String = Path.Combine(Path.GetTempPath(), "A60-0101-02.bin")
        IO.File.WriteAllBytes(draftshield, {1, 2, 3})
        ' --languages gives five slots with the first two filled. Empty slots show as "-" in the
        ' stored-language grid once the balance is read again.
        Using balance As New BalanceOnPty("--name ""EP 2200"" --software A00-0107-03 --options language,draftshield --language-version 3.07 --languages Espanol,Italiano,,,")
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    ' Choosing EP and pressing Next reads the balance, which fills the
                    ' stored-language grid from --languages.
                    main.ListBox_DeviceList.SelectedItem = ElbeliaDeviceTyp.EP
                    AnswerDialogs(Sub() main.Button_Device_Next.PerformClick())
                    Assert.True(main.DropDownPanel_Language.Visible)
                    Assert.Equal("Espanol", main.DataGridView_StoredLanguage.Rows(0).Cells(0).Value)
                    Assert.Equal("Italiano", main.DataGridView_StoredLanguage.Rows(0).Cells(1).Value)

                    ' Registered before the click that opens the file dialog; the timer types the
                    ' file name in while the dialog is open.
                    ChooseFileInNextDialog(file)
                    main.Button_Language_OpenLocal.PerformClick()
                    Dim slots As DataGridViewCellCollection = main.DataGridView_SelectLanguage.Rows(0).Cells
                    Assert.Equal("English", slots(0).Value)
                    Assert.Equal("Deutsch", slots(1).Value)
                    Assert.Equal("Francais", slots(2).Value)
                    ' Loading the shorter file replaces the whole selection, so slot 2 becomes
                    ' Nothing instead of keeping Francais.
                    ChooseFileInNextDialog(fewer)
                    main.Button_Language_OpenLocal.PerformClick()
                    Assert.Null(slots(2).Value)
                    ' Swapping the first two slots makes the order sent to the device differ from
                    ' the file order; the refresh below must show the swapped order.
                    slots(0).Value = "Deutsch"
                    slots(1).Value = "English"
                    ChooseFileInNextDialog(draftshield)
                    main.Button_DraftshieldLocal.PerformClick()

                    ' With the main device and draftshield unchecked, only the language panel
                    ' takes part in the download.
                    main.DropDownPanel_MainDevice.Checked = False
                    main.DropDownPanel_Draftshield.Checked = False
                    main.Slieder_BalanceTool.FadeToTab(Slieder.TTabSelection.DOWNLOAD)
                    ' Back on the end dialog returns to the device tab, which the assertion after
                    ' the download checks.
                    WhenShown(Of frmDialogEnd)(Sub(d) d.Button_Back.PerformClick())
                    ' A download that succeeds shows no message box at all.
                    Assert.Empty(AnswerDialogs(Sub() main.Button_Download_Start.PerformClick()))
                    Assert.Same(main.Slieder_BalanceTool.collapsablePanel2, main.Slieder_BalanceTool.selectedTab)

                    ' Connecting again makes the program read the slots back from the balance.
                    main.ListBox_DeviceList.SelectedItem = ElbeliaDeviceTyp.EP
                    AnswerDialogs(Sub() main.Button_Device_Next.PerformClick())
                    main.Button_Language_Refresh.PerformClick()
                    Assert.Equal("Deutsch", main.DataGridView_StoredLanguage.Rows(0).Cells(0).Value)
                    Assert.Equal("English", main.DataGridView_StoredLanguage.Rows(0).Cells(1).Value)
                    ' Slot 2 was left empty in the selection, so the device now reports it as "-".
                    Assert.Equal("-", main.DataGridView_StoredLanguage.Rows(0).Cells(2).Value)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ASlotTheDeviceDoesNotAcknowledgeEndsTheDownloadWithAMessage()
        Dim file As String = LanguageFileTests.ConvertWorkbook()
        ' --silent lists command lines the balance leaves unanswered. The message asserted below
        ' names English, the language in the first slot after loading this file.
        Using balance As New BalanceOnPty("--name ""EP 2200"" --software A00-0107-03 --options language --language-version 3.07 --silent ""LNGCLEAR0,LNGWRITE0 0 3 7""")
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    main.ListBox_DeviceList.SelectedItem = ElbeliaDeviceTyp.EP
                    AnswerDialogs(Sub() main.Button_Device_Next.PerformClick())
                    ChooseFileInNextDialog(file)
                    main.Button_Language_OpenLocal.PerformClick()
                    main.DropDownPanel_MainDevice.Checked = False
                    main.DropDownPanel_Language.Checked = True
                    ' Unchecked here, unlike in ClearAllLanguagesEmptiesEverySlot, so the
                    ' languages from the file are written slot by slot.
                    main.CheckBox_LanguageClearAll.Checked = False
                    main.Slieder_BalanceTool.FadeToTab(Slieder.TTabSelection.DOWNLOAD)
                    WhenShown(Of frmDialogEnd)(Sub(d) d.Button_Finish.PerformClick())
                    Dim messages = AnswerDialogs(Sub() main.Button_Download_Start.PerformClick())
                    Assert.Contains(messages, Function(m) m.Contains("Could not write English to Flash"))
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ClearAllLanguagesEmptiesEverySlot()
        ' No language file is loaded in this test; only Clear all acts on the two filled slots.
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
                    ' Reading the balance again shows both formerly filled slots as "-".
                    main.ListBox_DeviceList.SelectedItem = ElbeliaDeviceTyp.EP
                    AnswerDialogs(Sub() main.Button_Device_Next.PerformClick())
                    Assert.Equal("-", main.DataGridView_StoredLanguage.Rows(0).Cells(0).Value)
                    Assert.Equal("-", main.DataGridView_StoredLanguage.Rows(0).Cells(1).Value)
                End Sub)
        End Using
    End Sub
End Class
