Imports System.IO
Imports Elbelia.Applications.UniversalDownload
Imports Xunit

''' <summary>
''' Options > Properties, Help > About and File > Exit, clicked in the running main window.
''' </summary>
<Collection("program")>
Public Class MenuTests

    <Fact>
    Public Sub PropertiesCreateAndStoreTheChosenFolderOnOkOnly()
        Dim settings = Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default
        ' The folder is two new levels under the temp folder, so the existence check shows that OK
        ' created the whole path.
        Dim chosen As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "downloads")
        Dim cancelled As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        ' An empty stored location makes the dialog open with CheckBox_DownloadLocation checked.
        settings.prop_downloadLocation = ""
        RunProgram({},
            Sub(main)
                WhenShown(Of frmProperties)(
                    Sub(dialog)
                        Assert.True(dialog.CheckBox_DownloadLocation.Checked)
                        ' Unchecked so that the typed folder is taken instead.
                        dialog.CheckBox_DownloadLocation.Checked = False
                        dialog.TextBox_DownloadLocation.Text = chosen
                        dialog.Button_OK.PerformClick()
                    End Sub)
                main.ToolStripMenuItem_Properties.PerformClick()
                Assert.True(Directory.Exists(chosen))
                Assert.Equal(chosen, settings.prop_downloadLocation)

                ' The dialog reopens showing the stored folder. Cancel must neither create the
                ' newly typed folder nor change the setting.
                WhenShown(Of frmProperties)(
                    Sub(dialog)
                        Assert.Equal(chosen, dialog.TextBox_DownloadLocation.Text)
                        dialog.TextBox_DownloadLocation.Text = cancelled
                        dialog.Button_Cancel.PerformClick()
                    End Sub)
                main.ToolStripMenuItem_Properties.PerformClick()
                Assert.False(Directory.Exists(cancelled))
                Assert.Equal(chosen, settings.prop_downloadLocation)
            End Sub)
    End Sub

    <Fact>
    Public Sub CtrlClickOnTheAboutLogoSwitchesInternToServiceMode()
        ' OnKeyDown, OnClick and OnKeyUp are protected, so they are called by reflection. This
        ' raises KeyDown, Click and KeyUp as if Ctrl were held during the click, with no real
        ' keyboard.
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        RunProgram({"-mode", "@runIntern"},
            Sub(main)
                WhenShown(Of frmAboutBox)(
                    Sub(about)
                        ' The key data carries both the ControlKey key and the Control modifier,
                        ' as a held Ctrl gives.
                        GetType(Form).GetMethod("OnKeyDown", flags).Invoke(about, {New KeyEventArgs(Keys.ControlKey Or Keys.Control)})
                        GetType(Control).GetMethod("OnClick", flags).Invoke(about.LogoPictureBox, {EventArgs.Empty})
                        GetType(Form).GetMethod("OnKeyUp", flags).Invoke(about, {New KeyEventArgs(Keys.ControlKey)})
                        about.OKButton.PerformClick()
                    End Sub)
                main.ToolStripMenuItem_About.PerformClick()
                ' The intern run now shows the service-mode menu, with the EEPROM writer offered
                ' and the language converter not, as ModeSwitchesShowTheToolsMenu compares.
                Assert.True(main.menuitem_eepromwriter.Available)
                Assert.False(main.menuitem_LanguageConverter.Available)

                WhenShown(Of frmAboutBox)(
                    Sub(about)
                        ' A click without Ctrl leaves the service-mode menu as it is.
                        GetType(Control).GetMethod("OnClick", flags).Invoke(about.LogoPictureBox, {EventArgs.Empty})
                        about.OKButton.PerformClick()
                    End Sub)
                main.ToolStripMenuItem_About.PerformClick()
                Assert.True(main.menuitem_eepromwriter.Available)
                Assert.False(main.menuitem_LanguageConverter.Available)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgramWithTheCloseLineLast()
        Dim log As String = Nothing
        RunProgram({},
            Sub(main)
                ' The log name is taken while the program runs. The file is read only after
                ' RunProgram returns, when its log writer has been closed.
                log = Global.Elbelia.Applications.UniversalDownload.My.MyProject.Application.Log.DefaultFileLogWriter.FullLogFileName
                main.ToolStripMenuItem_Exit.PerformClick()
                Assert.True(main.IsDisposed)
            End Sub)
        Dim lines As String() = File.ReadAllLines(log)
        ' Trailing empty lines are skipped; the last real line must contain the close entry.
        Assert.Contains("Close Tool.", lines.Last(Function(l) l <> ""))
    End Sub
End Class
