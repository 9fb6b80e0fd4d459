Imports System.IO
Imports Elbelia.Applications.UniversalDownload
Imports Elbelia.Tools.LanguageConverter
Imports Xunit

Public Class LanguageFileTests

    ''' <summary>
    ''' Converts the test workbook as the LanguageConverter form does: info, version and data
    ''' through modLanguageConvert into a dsLanguage written with WriteXml.
    ''' </summary>
    Friend Shared Function ConvertWorkbook() As String
        Dim sheet As New FileInfo(Path.Combine(AppContext.BaseDirectory, "data", "language.xlsx"))
        Dim typ As TExcelApplicationTyp = ExcelReader.Check_Installed_Application()
        Dim data As New dsLanguage()
        Dim info As TLanguage() = modLanguageConvert_ReadExcelFileInfo(sheet, typ)
        data.Tables.Add(modLanguageConvert_ReadExcelFileVersion(sheet, typ))
        data.Tables.Add(modLanguageConvert_ReadExcelFileData(sheet, info, typ))
        Dim target As String = Path.Combine(Path.GetTempPath(), "converted." & modLanguage.LANGUAGE_EXTENTION)
        data.WriteXml(target)
        Return target
    End Function

    <Fact>
    Public Sub ConvertedFileLoadsWithVersionLanguagesAndTexts()
        Dim file As New LanguageFile(ConvertWorkbook(), True)
        Assert.True(file.dataLoad)
        Assert.Equal("3.07", file.Version.ToString())
        Assert.Equal({"English", "Deutsch", "Francais", ""}, file.languagesAvailable)
        Assert.Equal(2, file("Deutsch"))
        Assert.Equal("Gewicht", file.ds_Language.Tables("Position").Rows(2)("Language2"))

        Dim notLoaded As New LanguageFile(file.Path, False)
        Assert.False(notLoaded.dataLoad)
        Assert.Equal("3.07", notLoaded.Version.ToString())
    End Sub

    <Fact>
    Public Sub CyrillicCodeConvertsTheLanguageName()
        Dim target As String = ConvertWorkbook()
        Dim text As String = IO.File.ReadAllText(target).Replace("<Language3>Francais</Language3>", "<Language3>" & ChrW(&H90) & ChrW(&HE3) & "</Language3>")
        text = text.Replace("<Language3>1</Language3>", "<Language3>4</Language3>")
        IO.File.WriteAllText(target, text)
        Dim file As New LanguageFile(target, True)
        Assert.Equal(ChrW(&H420) & ChrW(&H443), file.languagesAvailable(2))
    End Sub
End Class
