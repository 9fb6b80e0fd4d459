Imports System.IO
Imports Elbelia.Applications.UniversalDownload
Imports Elbelia.Components.Slieder
Imports Xunit

''' <summary>
''' The download tab against the balance stand-in, which stores what it receives.
''' </summary>
<Collection("program")>
Public Class DownloadTests

    ''' <summary>
    ''' Deletes any earlier folder of the same name, with its contents, before recreating it. Files
    ''' stored by a previous run therefore cannot satisfy later assertions; the V850 cancel test,
    ''' for one, checks that no image file exists at all.
    ''' </summary>
    Private Shared Function NewFolder(ByVal name As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), name)
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Fills the file from a Random seeded with the size, so every run writes the same bytes and
    ''' comparisons are repeatable. Two files of equal size get equal content.
    ''' </summary>
    Private Shared Function MakeFile(ByVal folder As String, ByVal name As String, ByVal size As Integer) As String
        Dim data(size - 1) As Byte
        ' Call is what lets a method be invoked on a New expression used as a statement in Visual
        ' Basic.
        Call New Random(size).NextBytes(data)
        Dim file As String = Path.Combine(folder, name)
        IO.File.WriteAllBytes(file, data)
        Return file
    End Function

    ''' <summary>
    ''' Device check, a file chosen for each panel (field of the form = file), download tab, Start;
    ''' the end dialog is finished. Returns the first task's icon (1 good, 0 bad) and the messages.
    ''' </summary>
    Private Shared Function Download(ByVal main As frmUniversalDownload, ByVal device As ElbeliaDeviceTyp, ByVal field As String, ByVal file As String, ByRef messages As List(Of String), ParamArray answers As DialogResult()) As Integer
        ' Wraps the single field and file into a one-entry dictionary for the overload below, so
        ' both forms run the same steps.
        Return Download(main, device, New Dictionary(Of String, String) From {{field, file}}, messages, answers)
    End Function

    Private Shared Function Download(ByVal main As frmUniversalDownload, ByVal device As ElbeliaDeviceTyp, ByVal files As Dictionary(Of String, String), ByRef messages As List(Of String), ParamArray answers As DialogResult()) As Integer
        ' Selecting the device and pressing Next is answered with Yes. The assertion then requires
        ' the slider to be on its third panel before any file is set.
        main.ListBox_DeviceList.SelectedItem = device
        AnswerDialogs(Sub() main.Button_Device_Next.PerformClick(), DialogResult.Yes)
        Assert.Same(main.Slieder_BalanceTool.collapsablePanel3, main.Slieder_BalanceTool.selectedTab)
        For Each chosen In files
            ' Each key must be the exact name of a private instance field of the form. GetField
            ' returns Nothing for an unknown name and SetValue on it then throws, so a misspelt
            ' key fails the test at once.
            GetType(frmUniversalDownload).GetField(chosen.Key, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(main, New BinaryFile(chosen.Value))
        Next
        ' The panels' check boxes are stored settings: the processor panel follows the test.
        main.DropDownPanel_MainDevice.Checked = files.ContainsKey("processor_Binary")
        main.DropDownPanel_DryerUnit.Checked = True
        main.DropDownPanel_Loadcell.Checked = True
        main.DropDownPanel_SlideInModul.Checked = True
        main.Slieder_BalanceTool.FadeToTab(Slieder.TTabSelection.DOWNLOAD)
        ' Start must already be enabled once the panels are checked and the download tab is shown;
        ' otherwise the click below would have no effect.
        Assert.True(main.Button_Download_Start.Enabled)
        Dim ended As Boolean = False
        ' The end-dialog handler is registered before Start is pressed, because that dialog comes
        ' up while the click is still running inside AnswerDialogs. The handler records that the
        ' dialog was seen and finishes it.
        WhenShown(Of frmDialogEnd)(Sub(d)
                                       ended = True
                                       d.Button_Finish.PerformClick()
                                   End Sub)
        ' The answers go to the dialogs raised during the download, and whatever AnswerDialogs
        ' returns becomes the caller's message list.
        messages = AnswerDialogs(Sub() main.Button_Download_Start.PerformClick(), answers)
        ' Required on cancel and failure paths as well: every caller expects the end dialog to
        ' appear.
        Assert.True(ended)
        ' Only the first task row is read. Callers that choose two files check the row count
        ' themselves.
        Return main.ListView_DownloadTask.Items(0).ImageIndex
    End Function

    ''' <summary>
    ''' Presses Start again, which cancels the running download, once received holds.
    ''' </summary>
    Private Shared Sub CancelWhen(ByVal main As frmUniversalDownload, ByVal received As Func(Of Boolean))
        ' The timer's ticks run on the UI thread, so the second click reaches the form the same
        ' way the first did. The timer is started before Download is called, because Download
        ' returns only after the end dialog is finished.
        Dim cancel As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler cancel.Tick, Sub()
                                    If Not received() Then Return
                                    ' Stopping before the click ensures Start is pressed only
                                    ' once, even if a later tick would still find the condition
                                    ' true.
                                    cancel.Stop()
                                    main.Button_Download_Start.PerformClick()
                                End Sub
        cancel.Start()
    End Sub

    <Fact>
    Public Sub ProcessorDownload51SendsTheFileAndTheDeviceChecksumMatches()
        Dim folder As String = NewFolder("download51")
        Dim file As String = MakeFile(folder, "N01-0203-02.bin", 1000)
        ' --store points the balance at the test folder, which is where flash51.bin is read from
        ' after the Using block ends.
        Using balance As New BalanceOnPty("--name XB --software N01-0203-01 --store " & folder)
            ' The stored port setting names the balance's port at 600 baud. Other tests write
            ' their own speed and framing; tests in the "program" collection run one after
            ' another, so this shared setting is not changed under a running test.
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    Assert.Equal(1, Download(main, ElbeliaDeviceTyp.XB, "processor_Binary", file, messages))
                    Assert.Empty(messages)
                End Sub)
            ' Checked after RunProgram returns but before the balance is disposed.
            Assert.True(balance.Got("WFADDR 0 400"))
        End Using
        ' The stored image is 1024 bytes for a 1000-byte file, so only its first 1000 bytes are
        ' compared with the source.
        Dim sent As Byte() = IO.File.ReadAllBytes(Path.Combine(folder, "flash51.bin"))
        Assert.Equal(1024, sent.Length)
        Assert.Equal(IO.File.ReadAllBytes(file), sent.Take(1000))
    End Sub

    <Fact>
    Public Sub EndDialogRepeatRunsTheDownloadAgain()
        Dim folder As String = NewFolder("downloadRepeat")
        Dim file As String = MakeFile(folder, "N01-0203-02.bin", 128)
        Using balance As New BalanceOnPty("--name XB --software N01-0203-01")
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    main.ListBox_DeviceList.SelectedItem = ElbeliaDeviceTyp.XB
                    ' Unlike the Download helper, Next gets no answers, and only the processor
                    ' panel is checked by hand.
                    AnswerDialogs(Sub() main.Button_Device_Next.PerformClick())
                    GetType(frmUniversalDownload).GetField("processor_Binary", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(main, New BinaryFile(file))
                    main.DropDownPanel_MainDevice.Checked = True
                    main.Slieder_BalanceTool.FadeToTab(Slieder.TTabSelection.DOWNLOAD)
                    ' When the first end dialog shows, a second handler is registered that skips
                    ' that same instance, and then Repeat is pressed. The new dialog from the
                    ' repeated run is the one that receives Finish.
                    WhenShown(Of frmDialogEnd)(Sub(first)
                                                   WhenShown(Of frmDialogEnd)(Sub(second) second.Button_Finish.PerformClick(), Function(d) d IsNot first)
                                                   first.Button_Repeat.PerformClick()
                                               End Sub)
                    AnswerDialogs(Sub() main.Button_Download_Start.PerformClick())
                End Sub)
            ' Two WFADDR 0 80 lines, one per run, show that Repeat sent the 128-byte file a second
            ' time.
            Assert.Equal(2, balance.Received.ToArray().Count(Function(l) l = "WFADDR 0 80"))
        End Using
    End Sub

    <Fact>
    Public Sub DeviceThatDoesNotAnswerTheDownloadFailsTheTask()
        Dim folder As String = NewFolder("downloadNoAnswer")
        Dim file As String = MakeFile(folder, "N01-0203-02.bin", 128)
        ' With --locked 1 the task must fail with "Preparing Failed". Afterwards the port must be
        ' back at the 600 baud of the stored setting.
        Using balance As New BalanceOnPty("--name XB --software N01-0203-01 --locked 1")
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    Assert.Equal(0, Download(main, ElbeliaDeviceTyp.XB, "processor_Binary", file, messages))
                    Assert.Contains(messages, Function(m) m.Contains("Preparing Failed"))
                    Assert.Equal(600, modSerialport.sp.BaudRate)
                End Sub)
        End Using
        ' No port setting is written here, so the 600-baud setting from the first block still
        ' applies. Answering No to the dialog raised during the download must give a bad task and
        ' the first-time-programming message.
        Using balance As New BalanceOnPty("--name ""EP 2200"" --software A00-0107-03")
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    Assert.Equal(0, Download(main, ElbeliaDeviceTyp.EP, "processor_Binary", file, messages, DialogResult.No))
                    Assert.Contains(messages, Function(m) m.Contains("For first time programming"))
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Cancel51DuringTheBlocksPutsThePortBackOnTheStoredSetting()
        Dim folder As String = NewFolder("download51Cancel")
        ' 20000 bytes keep the transfer running long enough for CancelWhen to see the WFADDR 0
        ' 4E80 line and press Start again while blocks are still being sent.
        Dim file As String = MakeFile(folder, "N01-0203-02.bin", 20000)
        Using balance As New BalanceOnPty("--name XB --software N01-0203-01")
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    CancelWhen(main, Function() balance.Got("WFADDR 0 4E80"))
                    Dim messages As List(Of String) = Nothing
                    Assert.Equal(0, Download(main, ElbeliaDeviceTyp.XB, "processor_Binary", file, messages))
                    ' After the cancel, the port speed must again be the stored 600.
                    Assert.Equal(600, modSerialport.sp.BaudRate)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub CorruptedTransferIsSeenByTheChecksum()
        Dim folder As String = NewFolder("download51bad")
        Dim file As String = MakeFile(folder, "N01-0203-02.bin", 300)
        ' With --corrupt 1 only the checksum message is required; the task icon is not asserted.
        Using balance As New BalanceOnPty("--name XB --software N01-0203-01 --corrupt 1")
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    Download(main, ElbeliaDeviceTyp.XB, "processor_Binary", file, messages)
                    Assert.Contains(messages, Function(m) m.Contains("Wrong checksumme"))
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub V850DownloadSendsCheckedFramesAndFillsTheFlash()
        Dim folder As String = NewFolder("downloadV850")
        Dim file As String = MakeFile(folder, "A00-0107-04.bin", 2000)
        ' --bootloader v850 with --store makes the balance keep the flash it receives as v850.bin
        ' in the test folder.
        Using balance As New BalanceOnPty("--name ""EP 2200"" --software A00-0107-03 --bootloader v850 --store " & folder)
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    Assert.Equal(1, Download(main, ElbeliaDeviceTyp.EP, "processor_Binary", file, messages))
                    Assert.Contains(messages, Function(m) m.Contains("Disconnect and reconnect the power plug"))
                End Sub)
            Assert.True(balance.Got("SOH 20"))
        End Using
        Dim flash As Byte() = IO.File.ReadAllBytes(Path.Combine(folder, "v850.bin"))
        ' The stored flash is &H40000 (262144) bytes: the 2000 file bytes first, and every
        ' remaining byte &HFF.
        Assert.Equal(&H40000, flash.Length)
        Assert.Equal(IO.File.ReadAllBytes(file), flash.Take(2000))
        Assert.True(flash.Skip(2000).All(Function(b) b = &HFF))
    End Sub

    <Fact>
    Public Sub V850CancelStopsTheDownloadAndMarksTheTaskBad()
        Dim folder As String = NewFolder("downloadCancel")
        Dim file As String = MakeFile(folder, "A00-0107-04.bin", 2000)
        Using balance As New BalanceOnPty("--name ""EP 2200"" --software A00-0107-03 --bootloader v850 --store " & folder)
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    ' Start is pressed again as soon as any received line begins with STX. The
                    ' test then requires a bad task and no v850.bin in the folder.
                    CancelWhen(main, Function() balance.Received.ToArray().Any(Function(l) l.StartsWith("STX")))
                    Dim messages As List(Of String) = Nothing
                    Assert.Equal(0, Download(main, ElbeliaDeviceTyp.EP, "processor_Binary", file, messages))
                End Sub)
        End Using
        Assert.False(IO.File.Exists(Path.Combine(folder, "v850.bin")))
    End Sub

    <Fact>
    Public Sub V850FileTooLargeForTheFlashIsRefused()
        Dim folder As String = NewFolder("downloadLarge")
        ' &HA0000 is 655360 bytes, more than the &H40000 (262144) bytes of flash the previous test
        ' fills. The refusal must come before any STX line reaches the balance.
        Dim file As String = MakeFile(folder, "A00-0107-04.bin", &HA0000)
        Using balance As New BalanceOnPty("--name ""EP 2200"" --software A00-0107-03 --bootloader v850")
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    Assert.Equal(0, Download(main, ElbeliaDeviceTyp.EP, "processor_Binary", file, messages))
                    Assert.Contains(messages, Function(m) m.Contains("Device abort with Message STATUS_PMEAs"))
                End Sub)
            Assert.False(balance.Received.ToArray().Any(Function(l) l.StartsWith("STX")))
        End Using
    End Sub

    <Fact>
    Public Sub UsbHostSlideInIsLoadedAt20MHz()
        Dim folder As String = NewFolder("downloadSlideIn")
        Dim file As String = MakeFile(folder, "A56-0101-02.bin", 700)
        ' The balance reports a slide-in option with its own software. Choosing only the slide-in
        ' file and answering Yes must end in a good task.
        Using balance As New BalanceOnPty("--name ""EP 2200"" --software A00-0107-03 --options slidein --slidein A56-0101-01 --store " & folder)
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    Assert.Equal(1, Download(main, ElbeliaDeviceTyp.EP, "slideInModul_Binary", file, messages, DialogResult.Yes))
                End Sub)
            Assert.True(balance.Got("PIDOWNLOAD 2"))
            ' Both exact lines must have reached the balance, and the first 700 bytes of
            ' slidein.bin must equal the file.
            Assert.True(balance.Got("SOH 90 02000005"))
        End Using
        Assert.Equal(IO.File.ReadAllBytes(file), IO.File.ReadAllBytes(Path.Combine(folder, "slidein.bin")).Take(700))
    End Sub

    <Fact>
    Public Sub DraftshieldDownloadGoesThroughThe78KBootloader()
        Dim folder As String = NewFolder("download78K")
        Dim file As String = MakeFile(folder, "A60-0101-02.bin", 900)
        ' The first run, with --corrupt 1, must show the set-jumper prompt and then abort with
        ' STATUS_CSE.
        Using balance As New BalanceOnPty("--name ""EP 2200"" --software A00-0107-03 --options draftshield --corrupt 1 --store " & folder)
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    Download(main, ElbeliaDeviceTyp.EP, "draftshield_Binary", file, messages, DialogResult.Yes)
                    Assert.Contains(messages, Function(m) m.Contains("Set the Jumper on the Draftshield"))
                    Assert.Contains(messages, Function(m) m.Contains("Device abort with Message: STATUS_CSE"))
                End Sub)
            Assert.True(balance.Got("PIDOWNLOAD 1"))
        End Using
        ' The same store folder and the port setting from the first block are reused. This run,
        ' without --corrupt, shows the remove-jumper prompt and writes the module.bin checked
        ' below.
        Using balance As New BalanceOnPty("--name ""EP 2200"" --software A00-0107-03 --options draftshield --store " & folder)
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    Download(main, ElbeliaDeviceTyp.EP, "draftshield_Binary", file, messages, DialogResult.Yes)
                    Assert.Contains(messages, Function(m) m.Contains("Remove the jumper from the Draftshield"))
                End Sub)
        End Using
        Dim flash As Byte() = IO.File.ReadAllBytes(Path.Combine(folder, "module.bin"))
        ' &H8000 is 32768 bytes, with the 900 file bytes at its start.
        Assert.Equal(&H8000, flash.Length)
        Assert.Equal(IO.File.ReadAllBytes(file), flash.Take(900))
    End Sub

    ''' <summary>
    ''' An S-record file (S3 records of 32 bytes) with the given bytes from address on.
    ''' </summary>
    Private Shared Function SRecords(ByVal address As UInteger, ByVal data As Byte()) As String
        Dim text As New Text.StringBuilder
        ' Steps through the data 32 bytes at a time. Every array passed here has a length that is
        ' a multiple of 32 (128, 256 or 512), so each record is full.
        For offset As Integer = 0 To data.Length - 1 Step 32
            ' 37 is the record's byte count: 4 address bytes, 32 data bytes and the checksum byte.
            Dim record As New List(Of Byte) From {37}
            ' UInteger plus Integer widens to Long, and CUInt narrows it back. BitConverter gives
            ' the low byte first on a little-endian machine, and Reverse puts the high byte first
            ' as S-records require. For address &HFFFFFF80 and offset 32, the bytes are FF FF FF
            ' A0.
            record.AddRange(BitConverter.GetBytes(CUInt(address + offset)).Reverse())
            record.AddRange(data.Skip(offset).Take(32))
            ' The checksum is the ones' complement of the low byte of the sum of count, address
            ' and data bytes. For example, a sum of &H1234 has low byte &H34, giving &HCB.
            record.Add(CByte(Not (record.Sum(Function(b) CInt(b)) And &HFF) And &HFF))
            ' Each byte becomes two upper-case hex digits after S3, with one record per line.
            text.AppendLine("S3" & String.Concat(record.Select(Function(b) b.ToString("X2"))))
        Next
        Return text.ToString()
    End Function

    ''' <summary>
    ''' An Advanced device with the RX630 processor chosen, the S-record file downloaded; returns the
    ''' messages shown.
    ''' </summary>
    Private Shared Function DownloadRX630(ByVal file As String) As List(Of String)
        ' RX630 runs use 8 data bits without parity at 9600 baud, unlike the 7-bit even-parity
        ' settings above.
        Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,8,None,One,None"
        Dim messages As List(Of String) = Nothing
        RunProgram({},
            Sub(main)
                ' Registered before Download, since the selection form appears during the device
                ' step. The filter passes only a form holding a CtrlBalanceTypSelection; on it the
                ' RX radio button is chosen and the accept button pressed.
                WhenShown(Of Form)(Sub(dialog)
                                       Dim choice = dialog.Controls.OfType(Of CtrlBalanceTypSelection).Single()
                                       choice.RadioButton_rx.Checked = True
                                       dialog.AcceptButton.PerformClick()
                                   End Sub, Function(f) f.Controls.OfType(Of CtrlBalanceTypSelection).Any())
                ' The returned icon is not used; the RX tests judge by the messages and by the
                ' lines the balance received.
                Download(main, ElbeliaDeviceTyp.Advanced, "processor_Binary", file, messages)
            End Sub)
        Return messages
    End Function

    <Fact>
    Public Sub RX630DownloadOfAnAdvancedDeviceProgramsTheSRecordBlocks()
        Dim folder As String = NewFolder("downloadRX")
        ' Three blocks with different seeds, so a block written to the wrong place would not
        ' match.
        Dim lowest(255) As Byte, low(511) As Byte, high(127) As Byte
        Call New Random(3).NextBytes(lowest)
        Call New Random(1).NextBytes(low)
        Call New Random(2).NextBytes(high)
        Dim file As String = Path.Combine(folder, "rx.mot")
        ' The high block starts at &HFFFFFF80, so its 128 bytes end exactly at the top of the
        ' 32-bit address space. The S7 line ends the file; its checksum FA is the complement of
        ' its count 05. The stored image must start with lowest followed by low, and end with
        ' high.
        IO.File.WriteAllText(file, SRecords(&H100000UI, lowest) & SRecords(&HFFF80000UI, low) & SRecords(&HFFFFFF80UI, high) & "S70500000000FA" & vbCrLf)
        Using balance As New BalanceOnPty("--name RX --software R00-0101-01 --bootloader rx630 --store " & folder)
            Assert.Empty(DownloadRX630(file))
            Assert.True(balance.Got("RX 20"))
        End Using
        Dim flash As Byte() = IO.File.ReadAllBytes(Path.Combine(folder, "rx630.bin"))
        Assert.Equal(lowest, flash.Take(256))
        Assert.Equal(low, flash.Skip(256).Take(512))
        Assert.Equal(high, flash.Skip(flash.Length - 128))
    End Sub

    <Fact>
    Public Sub RX630RefusesAWrongEnquirySumAndABrokenFile()
        Dim folder As String = NewFolder("downloadRXBad")
        Dim data(255) As Byte
        Dim file As String = Path.Combine(folder, "rx.mot")
        ' 256 zero bytes from &HFFFFFE00 make eight records. With --corrupt 1 the enquiry check
        ' must fail, and no RX 10 line may reach the balance.
        IO.File.WriteAllText(file, SRecords(&HFFFFFE00UI, data))
        Using balance As New BalanceOnPty("--name RX --software R00-0101-01 --bootloader rx630 --corrupt 1")
            Assert.Contains(DownloadRX630(file), Function(m) m.Contains("Device Enquiry CRC check failed."))
            Assert.False(balance.Got("RX 10"))
        End Using
        ' The "S3 broken" line sits between two valid blocks. The download must get far enough to
        ' send RX 10 but stop before RX 50.
        IO.File.WriteAllText(file, SRecords(&HFFFFFE00UI, data) & "S3 broken" & vbCrLf & SRecords(&HFFFFFF00UI, data) & "S70500000000FA" & vbCrLf)
        Using balance As New BalanceOnPty("--name RX --software R00-0101-01 --bootloader rx630")
            DownloadRX630(file)
            Assert.True(balance.Got("RX 10"))
            Assert.False(balance.Got("RX 50"))
        End Using
    End Sub

    <Fact>
    Public Sub DryerXM50ProcessorAndHeatingUnitInOneRun()
        Dim folder As String = NewFolder("downloadXM50")
        Dim processor As String = MakeFile(folder, "C00-0102-02.bin", 1200)
        Dim heating As String = MakeFile(folder, "C10-0101-02.bin", 600)
        ' --bid2, --options dryer and the v850 bootloader let one run program both the XM50
        ' processor and the heating unit.
        Using balance As New BalanceOnPty("--name XM50 --software C00-0102-01 --bid2 C00-0102-01 --options dryer --bootloader v850 --store " & folder)
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    ' The answers OK and Yes are handed on in this order. Two task rows are
                    ' expected, one per chosen file.
                    Download(main, ElbeliaDeviceTyp.XM50, New Dictionary(Of String, String) From {{"processor_Binary", processor}, {"dryerUnit_Binary", heating}}, messages, DialogResult.OK, DialogResult.Yes)
                    Assert.Equal(2, main.ListView_DownloadTask.Items.Count)
                    Assert.Contains(messages, Function(m) m.Contains("Set the Jumper on the Heating Unit"))
                    Assert.Contains(messages, Function(m) m.Contains("Remove the jumper from the Heating Unit"))
                End Sub)
            Assert.True(balance.Got("STATE"))
        End Using
        ' The processor image is kept in v850.bin and the heating unit's in module.bin, each
        ' compared over its file's length.
        Assert.Equal(IO.File.ReadAllBytes(processor), IO.File.ReadAllBytes(Path.Combine(folder, "v850.bin")).Take(1200))
        Assert.Equal(IO.File.ReadAllBytes(heating), IO.File.ReadAllBytes(Path.Combine(folder, "module.bin")).Take(600))
    End Sub

    <Fact>
    Public Sub DryerXM60TakesThe51Download()
        Dim folder As String = NewFolder("downloadXM60")
        Dim file As String = MakeFile(folder, "N50-0101-02.bin", 256)
        Using balance As New BalanceOnPty("--name XM60 --software N50-0101-01 --store " & folder)
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    Assert.Equal(1, Download(main, ElbeliaDeviceTyp.XM60, "processor_Binary", file, messages))
                    Assert.Empty(messages)
                End Sub)
        End Using
        ' The whole stored file is compared, without Take: for this 256-byte file, flash51.bin has
        ' exactly the file's length, unlike the 1000-byte case.
        Assert.Equal(IO.File.ReadAllBytes(file), IO.File.ReadAllBytes(Path.Combine(folder, "flash51.bin")))
    End Sub

    <Fact>
    Public Sub TerminalIBKProcessorByC161AndLoadcellBy51()
        Dim folder As String = NewFolder("download490")
        Dim processor As String = MakeFile(folder, "X00-0101-02.bin", 800)
        Dim loadcell As String = MakeFile(folder, "X00-0201-02.bin", 384)
        ' Must run before RunProgram, so the C161 download reads the bootcode from the test output
        ' folder.
        UseBootcodeBesideTheTests()
        Using balance As New BalanceOnPty("--name ""IBK 1"" --software X00-0101-01 --bid2 IBK --bootloader c161 --store " & folder)
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,8,None,One,None"
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    ' No answers are passed, and no messages may appear for either the processor
                    ' or the loadcell task.
                    Download(main, ElbeliaDeviceTyp.IBK_ITK_ISK, New Dictionary(Of String, String) From {{"processor_Binary", processor}, {"loadcell_Binary", loadcell}}, messages)
                    Assert.Equal(2, main.ListView_DownloadTask.Items.Count)
                    Assert.Empty(messages)
                End Sub)
            Assert.True(balance.Got("BT1"))
        End Using
        ' The processor file must arrive whole in flash161.bin and the loadcell file whole in
        ' loadcell.bin.
        Assert.Equal(IO.File.ReadAllBytes(processor), IO.File.ReadAllBytes(Path.Combine(folder, "flash161.bin")))
        Assert.Equal(IO.File.ReadAllBytes(loadcell), IO.File.ReadAllBytes(Path.Combine(folder, "loadcell.bin")))
    End Sub

    ''' <summary>
    ''' The bootcode lies beside the program; here the program is a test host elsewhere.
    ''' </summary>
    Private Shared Sub UseBootcodeBesideTheTests()
        ' Writes a private static field of modDownload_C161 through reflection. Being static, the
        ' path stays set for every later test in the process. If the module name were wrong,
        ' GetType would return Nothing and the call would throw.
        GetType(frmUniversalDownload).Assembly.GetType("Elbelia.Applications.UniversalDownload.modDownload_C161").GetField("BOOTLOADER_FILEPATH", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Path.Combine(AppContext.BaseDirectory, "Files", "Bootcode.cod"))
    End Sub

    <Fact>
    Public Sub C161DownloadSendsBootcodeSizeAndFile()
        Dim folder As String = NewFolder("download161")
        Dim file As String = MakeFile(folder, "V00-0101-02.bin", 1500)
        UseBootcodeBesideTheTests()
        Using balance As New BalanceOnPty("--name XR --software V00-0101-01 --bootloader c161 --store " & folder)
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",600,7,Even,One,None"
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    Assert.Equal(1, Download(main, ElbeliaDeviceTyp.XR, "processor_Binary", file, messages))
                    Assert.Empty(messages)
                    ' Besides the good icon and no messages, the status label must read exactly
                    ' this text.
                    Assert.Equal("Download successful.", main.Label_DownloadStatus.Text)
                End Sub)
        End Using
        Assert.Equal(IO.File.ReadAllBytes(file), IO.File.ReadAllBytes(Path.Combine(folder, "flash161.bin")))
        ' The bootcode the balance stored must equal Bootcode.cod from the test folder byte for
        ' byte.
        Assert.Equal(IO.File.ReadAllBytes(Path.Combine(AppContext.BaseDirectory, "Files", "Bootcode.cod")), IO.File.ReadAllBytes(Path.Combine(folder, "bootcode.bin")))
    End Sub

    <Fact>
    Public Sub SmartboxDownloadIsPreparedThenSentAsA51Image()
        Dim folder As String = NewFolder("downloadSmartbox")
        Dim file As String = MakeFile(folder, "P00-0105-02.bin", 700)
        ' --no-balance with --smartbox has the port answer as a Smartbox with the given software.
        Using balance As New BalanceOnPty("--no-balance --smartbox X0X-0105-01 --store " & folder)
            Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,8,None,One,None"
            RunProgram({},
                Sub(main)
                    Dim messages As List(Of String) = Nothing
                    Assert.Equal(1, Download(main, ElbeliaDeviceTyp.Smartbox, "processor_Binary", file, messages))
                    Dim valid As Boolean = True
                    ' isValidProcessorFile is called outside any download, with a file name of
                    ' another product. It is wrapped in AnswerDialogs so its refusal dialog is
                    ' answered and the message captured. valid starts as True, so the assertion
                    ' proves the call returned False.
                    Dim refusal = AnswerDialogs(Sub() valid = New Smartbox("X0X-0105-01").isValidProcessorFile("N01-0203-02.bin"))
                    Assert.False(valid)
                    Assert.Contains(refusal, Function(m) m.Contains("not a valid Download File"))
                End Sub)
            ' Both lines must have reached the Smartbox, and the first 700 bytes of smartbox.bin
            ' must equal the file.
            Assert.True(balance.Got("#FLASH_P"))
            Assert.True(balance.Got("F_SIZE 01"))
        End Using
        Assert.Equal(IO.File.ReadAllBytes(file), IO.File.ReadAllBytes(Path.Combine(folder, "smartbox.bin")).Take(700))
    End Sub
End Class
