Imports System.IO
Imports Elbelia.Tools.LanguageConverter
Imports Microsoft.Win32
Imports Xunit

Public Class ModLanguageConvertTests
    ''' <summary>
    ''' The workbook is read from the data folder beside the test assembly.
    ''' </summary>
    Private Shared ReadOnly Workbook As New FileInfo(Path.Combine(AppContext.BaseDirectory, "data", "language.xlsx"))

    Private Shared Sub ReadsTheSheet(ByVal typ As TExcelApplicationTyp)
        Dim languages As TLanguage() = modLanguageConvert_ReadExcelFileInfo(Workbook, typ)
        ' The sheet has three titles, and the last two of the five header cells are kept as empty
        ' names.
        Assert.Equal({"English", "Deutsch", "Francais", "", ""}, languages.Select(Function(l) l.name))

        Dim version As dsLanguage.VersionDataTable = modLanguageConvert_ReadExcelFileVersion(Workbook, typ)
        Assert.Equal("3", version.Rows(0)("Version"))
        Assert.Equal("7", version.Rows(0)("Revision"))

        Dim positions As dsLanguage.PositionDataTable = modLanguageConvert_ReadExcelFileData(Workbook, languages, typ)
        ' Names, the code row (sheet row 7), rows 8 to 11 with the empty row 10 kept; the four
        ' empty rows after row 11 end the data, so row 16 is never read.
        Assert.Equal(6, positions.Rows.Count)
        ' Row 0 holds the language names passed in, placed from Language1 on.
        Assert.Equal("Deutsch", positions.Rows(0)("Language2"))
        Assert.Equal("1", positions.Rows(1)("Language1"))
        ' Table row 2 is sheet row 8, with all seven columns in order.
        Assert.Equal({"P001", "Weight", "Weight", "Gewicht", "Poids", "", ""}, positions.Rows(2).ItemArray)
        ' Table row 4 is the empty sheet row 10, kept because data follows it.
        Assert.Equal("", positions.Rows(4)("Pointer"))
        Assert.Equal("Null", positions.Rows(5)("Language2"))
    End Sub

    <Fact>
    Public Sub CalcReadsVersionTitlesAndPositionsUpToFourEmptyRows()
        ReadsTheSheet(TExcelApplicationTyp.LibreOffice)
    End Sub

    <Fact>
    Public Sub ExcelReadsTheSameSheet()
        ' With both flags set, OpenReader picks Excel.
        ReadsTheSheet(TExcelApplicationTyp.MicrosoftExcel Or TExcelApplicationTyp.LibreOffice)
    End Sub

    <Fact>
    Public Sub SheetWithoutVersionCellIsAFailure()
        Dim noVersion As New FileInfo(Path.Combine(AppContext.BaseDirectory, "data", "noversion.xlsx"))
        ' A sheet without a version cell and a file that cannot be opened must both come back as
        ' Nothing, not as an exception.
        Assert.Null(modLanguageConvert_ReadExcelFileVersion(noVersion, TExcelApplicationTyp.LibreOffice))
        Assert.Null(modLanguageConvert_ReadExcelFileInfo(New FileInfo("missing.xlsx"), TExcelApplicationTyp.LibreOffice))
    End Sub

    <Fact>
    Public Sub ExcelIsReportedOnlyWhenRegistered()
        ' With throwOnMissing False, deleting an absent key does not throw. The test needs write
        ' access to HKEY_CLASSES_ROOT.
        Registry.ClassesRoot.DeleteSubKeyTree("Excel.Application", False)
        Assert.Equal(TExcelApplicationTyp.LibreOffice, ExcelReader.Check_Installed_Application())
        Registry.ClassesRoot.CreateSubKey("Excel.Application").Close()
        Try
            ' Excel is reported once the Excel.Application key exists. Finally removes that key
            ' again even when the assert fails.
            Assert.Equal(TExcelApplicationTyp.LibreOffice Or TExcelApplicationTyp.MicrosoftExcel, ExcelReader.Check_Installed_Application())
        Finally
            Registry.ClassesRoot.DeleteSubKeyTree("Excel.Application", False)
        End Try
    End Sub
End Class
