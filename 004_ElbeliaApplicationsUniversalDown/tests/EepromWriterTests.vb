Imports System.IO
Imports Elbelia.Applications.UniversalDownload
Imports Elbelia.Tools.EepromWriter
Imports Xunit

''' <summary>
''' Tools > EepromWriter against the balance stand-in.
''' </summary>
<Collection("program")>
Public Class EepromWriterTests
    Private Const SERVICE_MODE As String = "--codes ""1 250 12345 0 40 00"" --name ""EP 2200"" --software A00-0107-03 --serial 990011"

    Private Shared Sub OpenEepromWriter(ByVal mode As String, ByVal test As Action(Of EEWriter))
        ' Port, baud rate and line settings in one comma string, port first and baud second, as
        ' StartTests shows. It has to be set before RunProgram starts the application.
        Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default.serialPortSetting = BalanceOnPty.PORT & ",9600,8,None,One,None"
        ' WhenShown is registered before the menu click, so its timer is already polling when the
        ' writer window opens. The Finally closes the writer even when an assertion throws, so the
        ' click and the run around it can finish.
        RunProgram({"-mode", mode},
            Sub(main)
                WhenShown(Of EEWriter)(
                    Sub(writer)
                        Try
                            test(writer)
                        Finally
                            writer.Close()
                        End Try
                    End Sub)
                main.menuitem_eepromwriter.PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' Reads the writer's private TEMPORARY_LOCATION instance field by reflection. The download
    ''' tests empty that folder before storing.
    ''' </summary>
    Private Shared Function TemporaryFolder(ByVal writer As EEWriter) As String
        Return CStr(GetType(EEWriter).GetField("TEMPORARY_LOCATION", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(writer))
    End Function

    <Fact>
    Public Sub StoreWritesTheEepromToTheChosenFolderAndKeepsTheOlderFile()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "eeprom-store")
        ' Recreating the folder empty stops files left by an earlier run from shifting the backup
        ' numbers checked below.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        Using balance As New BalanceOnPty(SERVICE_MODE)
            OpenEepromWriter("@runIntern",
                Sub(writer)
                    Dim field = GetType(EEWriter).GetField("savePermanent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    Dim save As SavePermanentInfo = CType(field.GetValue(writer), SavePermanentInfo)
                    save.SetLocation(New DirectoryInfo(folder))
                    ' The changed value is stored back with SetValue, so the writer sees the new
                    ' location even if SavePermanentInfo is a structure and GetValue returned a
                    ' copy.
                    field.SetValue(writer, save)
                    writer.CheckBox_SaveLocal.Checked = True
                    ' The first store writes 990011.pee, named after --serial. The second keeps
                    ' the older file as 990011.p01, which the assertion after the loop checks.
                    For i As Integer = 1 To 2
                        Dim messages = AnswerDialogs(Sub() writer.Button_Store.PerformClick())
                        Assert.Equal({"Finished: Eeprom file successfully stored."}, messages)
                    Next
                    Assert.True(File.Exists(Path.Combine(folder, "990011.p01")))
                    ' With .p01 gone and .p02 there, the next backup is .p03.
                    File.Move(Path.Combine(folder, "990011.p01"), Path.Combine(folder, "990011.p02"))
                    AnswerDialogs(Sub() writer.Button_Store.PerformClick())
                    Assert.True(File.Exists(Path.Combine(folder, "990011.p02")))
                    Assert.True(File.Exists(Path.Combine(folder, "990011.p03")))
                End Sub)
            Assert.True(balance.Got("TRANSFER3"))
            Assert.True(balance.Got("READE3C0"))
        End Using
        Dim data As New EepromData
        Dim err As String = String.Empty
        ' ReadDataFromFile fills err when it returns False, and the assertion shows err as its
        ' message.
        Assert.True(data.ReadDataFromFile(Path.Combine(folder, "990011.pee"), err), err)
        Assert.Equal("EP 2200", data.Bid.DeviceName)
        Dim bytes As Byte() = File.ReadAllBytes(Path.Combine(folder, "990011.pee"))
        ' With --software A00-0107-03, the eight bytes at &H3F0 hold its first eight characters,
        ' A00-0107.
        Assert.Equal("A00-0107", Text.Encoding.ASCII.GetString(bytes, &H3F0, 8))
    End Sub

    <Fact>
    Public Sub DownloadWritesTheTemporaryFileIntoTheDevice()
        Using balance As New BalanceOnPty(SERVICE_MODE)
            OpenEepromWriter("service",
                Sub(writer)
                    ' The folder is emptied so that Single below finds exactly the file this store
                    ' wrote; a leftover file would make Single throw.
                    Array.ForEach(Directory.GetFiles(TemporaryFolder(writer)), AddressOf File.Delete)
                    Assert.Equal({"Finished: Eeprom file successfully stored."}, AnswerDialogs(Sub() writer.Button_Store.PerformClick()))
                    Dim stored As String = Directory.GetFiles(TemporaryFolder(writer)).Single()
                    Assert.Equal("990011.pee", Path.GetFileName(stored))
                    Dim info = AnswerDialogs(Sub() writer.MenuItemTempLocInfo.PerformClick())
                    Assert.Contains(info, Function(m) m.Contains("990011.pee") AndAlso m.Contains("EP 2200"))
                    writer.TabControl_Main.SelectedTab = writer.TabPage_Download
                    Dim messages = AnswerDialogs(Sub() writer.Button_Download.PerformClick())
                    Assert.Equal({"Finished: Download sucessful."}, messages)
                End Sub)
            ' WEEPW must reach the balance exactly twice during one download.
            Assert.Equal(2, balance.Received.Where(Function(l) l = "WEEPW").Count())
            ' The data block is 64 bytes: 48 zero bytes, eight given bytes, then eight zero bytes.
            ' 3C0 plus 48 (30 in hex) is 3F0, the file offset the Store test reads.
            Assert.True(balance.Got("WRITEE003C0 " & String.Concat(Enumerable.Repeat("00", 48)) & "4130302D30313037" & String.Concat(Enumerable.Repeat("00", 8))))
            Assert.True(balance.Got("SPM0"))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadOutsideServiceModeIsRefused()
        ' Same codes as SERVICE_MODE except 00 in place of 40 in the fifth, and no --name. With
        ' these codes the download is refused with the service-mode message.
        Using balance As New BalanceOnPty("--codes ""1 250 12345 0 00 00"" --software A00-0107-03 --serial 990011")
            OpenEepromWriter("service",
                Sub(writer)
                    Array.ForEach(Directory.GetFiles(TemporaryFolder(writer)), AddressOf File.Delete)
                    ' A store runs first so the temporary folder holds a file to download; its
                    ' messages are not checked.
                    AnswerDialogs(Sub() writer.Button_Store.PerformClick())
                    writer.TabControl_Main.SelectedTab = writer.TabPage_Download
                    Dim messages = AnswerDialogs(Sub() writer.Button_Download.PerformClick())
                    Assert.Equal({"Error: Device must be in serive mode."}, messages)
                End Sub)
            ' The refusal comes before any write: no WRITEE command reached the balance.
            Assert.False(balance.Received.Any(Function(l) l.StartsWith("WRITEE")))
        End Using
    End Sub
End Class
