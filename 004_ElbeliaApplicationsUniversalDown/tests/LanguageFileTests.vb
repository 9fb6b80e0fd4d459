Imports System.IO
Imports Elbelia.Applications.UniversalDownload
Imports Elbelia.Tools.LanguageConverter
Imports Xunit

''' <summary>
''' Every test class here is in the "program" collection, so xUnit runs them one after another. Each
''' run uses the one My.Application, the shared settings and BalanceOnPty.PORT.
''' </summary>
<Collection("program")>
Public Class LanguageFileTests

    ''' <summary>
    ''' Converts workbook (in data) with Tools > LanguageConverter in the running program (intern
    ''' mode): destination and source picked in the form's file dialogs, then Convert while it is
    ''' enabled. Returns the destination; messages gets the message boxes the form showed.
    ''' </summary>
    Friend Shared Function ConvertWorkbook(Optional ByVal workbook As String = "language.xlsx", Optional ByRef messages As List(Of String) = Nothing) As String
        ' A fresh name for each call keeps one test's converted file apart from another's.
        Dim target As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & "." & modLanguage.LANGUAGE_EXTENSION)
        ' VB lambdas cannot use ByRef parameters, so messages are collected in this local and
        ' copied to messages after the run.
        Dim shown As List(Of String) = Nothing
        ' Intern mode is needed because only it offers the LanguageConverter menu item, as
        ' ModeSwitchesShowTheToolsMenu shows.
        RunProgram({"-mode", "@runIntern"},
            Sub(main)
                WhenShown(Of LanguageConverter)(
                    Sub(form)
                        shown = AnswerDialogs(
                            Sub()
                                ChooseFileInNextDialog(target, form.SaveFileDialog_Lang)
                                form.Button_OpenDest.PerformClick()
                                ChooseFileInNextDialog(Path.Combine(AppContext.BaseDirectory, "data", workbook), form.OpenFileDialog_Xls)
                                form.Button_OpenSource.PerformClick()
                                ' Convert is pressed only when the form enabled it after both
                                ' files were picked. The messages of the whole sequence are
                                ' returned either way.
                                If form.Button_Convert.Enabled Then form.Button_Convert.PerformClick()
                            End Sub)
                        ' Closing the converter lets the menu click below return, so the run can
                        ' end.
                        form.Button_Cancel.PerformClick()
                    End Sub)
                main.menuitem_LanguageConverter.PerformClick()
            End Sub)
        messages = shown
        Return target
    End Function

    <Fact>
    Public Sub LanguageConverterWritesTheFileLanguageFileReadsAndRefusesAWorkbookWithoutVersion()
        Dim messages As List(Of String) = Nothing
        ' True loads the language data. With False, as below, only the version is read and
        ' dataLoad stays False.
        Dim file As New LanguageFile(ConvertWorkbook("language.xlsx", messages), True)
        Assert.Equal({"Done: Languagefile successful created."}, messages)
        Assert.True(file.dataLoad)
        Assert.Equal("3.07", file.Version.ToString())
        Assert.Equal({"English", "Deutsch", "Francais", ""}, file.languagesAvailable)
        ' The indexer gives a language's number, which also names its column: Deutsch is 2, so its
        ' text sits in Language2.
        Assert.Equal(2, file("Deutsch"))
        Assert.Equal("Gewicht", file.ds_Language.Tables("Position").Rows(2)("Language2"))

        Dim notLoaded As New LanguageFile(file.Path, False)
        Assert.False(notLoaded.dataLoad)
        Assert.Equal("3.07", notLoaded.Version.ToString())

        Dim refused As String = ConvertWorkbook("noversion.xlsx", messages)
        Assert.Equal({"Read Error: Could not ready Language Version."}, messages)
        ' No language file is written for a workbook without a version.
        Assert.False(IO.File.Exists(refused))
    End Sub

    <Fact>
    Public Sub CyrillicCodeConvertsTheLanguageName()
        Dim target As String = ConvertWorkbook()
        Dim text As String = IO.File.ReadAllText(target).Replace("<Language3>Francais</Language3>", "<Language3>" & ChrW(&H90) & ChrW(&HE3) & "</Language3>")
        ' Changing this entry from 1 to 4 makes the name's characters be converted on load: &H90
        ' becomes &H420 and &HE3 becomes &H443.
        text = text.Replace("<Language3>1</Language3>", "<Language3>4</Language3>")
        IO.File.WriteAllText(target, text)
        Dim file As New LanguageFile(target, True)
        Assert.Equal(ChrW(&H420) & ChrW(&H443), file.languagesAvailable(2))
    End Sub
End Class
