Imports System.IO

''' <summary>
''' Reads the language spreadsheet through the spreadsheet application found on this computer.
''' Every function returns Nothing when the sheet cannot be read.
''' </summary>
Public Module modLanguageConvert
    ''' <summary>
    ''' The version and revision sit in A4 and B4. The five language titles sit in C6:G6.
    ''' </summary>
    Private Const VERSION_CELL As String = "A4"
    Private Const REVISION_CELL As String = "B4"
    Private Const LANGUAGE_HEADER_START As String = "C6"
    Private Const LANGUAGE_HEADER_END As String = "G6"
    ''' <summary>
    ''' Data rows start at sheet row 7 and span columns A to G. These seven columns match Pointer,
    ''' Description and Language1..5 of the position table.
    ''' </summary>
    Private Const LANGUAGE_START_ROW As Integer = 7
    Private Const LANGUAGE_START_COLUMN As String = "A"
    Private Const LANGUAGE_END_COLUMN As String = "G"
    ''' <summary>
    ''' After this many all-empty rows in a row, the data is taken to have ended.
    ''' </summary>
    Private Const EMPTYREAD_FOR_FILEEND As Integer = 4

    ''' <summary>
    ''' Excel is used where it is installed, else LibreOffice Calc.
    ''' </summary>
    Private Function OpenReader(ByVal file As FileInfo, ByVal typ As TExcelApplicationTyp) As ExcelReader
        ' Excel wins when both flags are set. With neither flag the result is Nothing, and the
        ' caller's first call on it throws into its Catch, so it returns Nothing.
        Dim reader As ExcelReader
        If (typ And TExcelApplicationTyp.MicrosoftExcel) = TExcelApplicationTyp.MicrosoftExcel Then
            reader = New MSExcelReader(file.FullName)
        ElseIf (typ And TExcelApplicationTyp.LibreOffice) = TExcelApplicationTyp.LibreOffice Then
            reader = New CalcReader(file.FullName)
        Else
            Return Nothing
        End If
        ' The first sheet is always used, whichever application opened it.
        reader.openWorksheet(0)
        Return reader
    End Function

    Public Function modLanguageConvert_ReadExcelFileInfo(ByVal file As FileInfo, ByVal typ As TExcelApplicationTyp) As TLanguage()
        Dim reader As ExcelReader = Nothing
        Try
            reader = OpenReader(file, typ)
            ' The header range is one row of five titles. An empty title is kept as "" so that
            ' title i lines up with Language(i+1).
            Dim titles As String() = reader.GetRange(LANGUAGE_HEADER_START, LANGUAGE_HEADER_END)(0)
            Dim res(titles.Length - 1) As TLanguage
            For i As Integer = 0 To titles.Length - 1
                res(i).name = titles(i)
            Next
            Return res
        Catch ex As Exception
            Return Nothing
        Finally
            ' Each function opens the workbook anew and disposes it on every path, so the
            ' spreadsheet application closes again after each call.
            If reader IsNot Nothing Then reader.Dispose()
        End Try
    End Function

    Public Function modLanguageConvert_ReadExcelFileVersion(ByVal file As FileInfo, ByVal typ As TExcelApplicationTyp) As dsLanguage.VersionDataTable
        Dim reader As ExcelReader = Nothing
        Try
            reader = OpenReader(file, typ)
            Dim version As String = reader.GetCell(VERSION_CELL)
            ' An empty version cell is reported the same way as a read failure, as Nothing.
            If version = String.Empty Then Return Nothing
            Dim table As New dsLanguage.VersionDataTable
            table.Rows.Add(version, reader.GetCell(REVISION_CELL))
            Return table
        Catch ex As Exception
            Return Nothing
        Finally
            If reader IsNot Nothing Then reader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Row 0 holds the language names, then one row per sheet row from LANGUAGE_START_ROW on.
    ''' EMPTYREAD_FOR_FILEEND empty rows in a row end the data and are not kept.
    ''' </summary>
    Public Function modLanguageConvert_ReadExcelFileData(ByVal file As FileInfo, ByVal languages As TLanguage(), ByVal typ As TExcelApplicationTyp) As dsLanguage.PositionDataTable
        Dim reader As ExcelReader = Nothing
        Try
            reader = OpenReader(file, typ)
            Dim table As New dsLanguage.PositionDataTable
            ' The row is sized to all seven columns. Languages go to index 2 and on (Language1..),
            ' and Pointer and Description stay empty.
            Dim names(table.Columns.Count - 1) As Object
            For i As Integer = 0 To languages.Length - 1
                names(2 + i) = languages(i).name
            Next
            table.Rows.Add(names)

            Dim emptyRows As Integer = 0
            Dim row As Integer = LANGUAGE_START_ROW
            ' Each row is added before its emptiness is known, and a non-empty row resets the
            ' count. For example, with data in rows 7 to 11 and row 10 empty, the count goes to 1
            ' at row 10, back to 0 at row 11, and reaches 4 at row 15.
            Do While emptyRows < EMPTYREAD_FOR_FILEEND
                Dim cells As String() = reader.GetRowData(row, LANGUAGE_START_COLUMN, LANGUAGE_END_COLUMN)
                table.Rows.Add(cells)
                ' Joining gives "" only when all seven cells are empty strings.
                emptyRows = If(String.Join(String.Empty, cells) = String.Empty, emptyRows + 1, 0)
                row += 1
            Loop
            ' The last four rows added are exactly the empty rows that ended the loop, so removing
            ' them leaves the data and any empty rows inside it.
            For i As Integer = 1 To EMPTYREAD_FOR_FILEEND
                table.Rows.RemoveAt(table.Rows.Count - 1)
            Next
            Return table
        Catch ex As Exception
            Return Nothing
        Finally
            If reader IsNot Nothing Then reader.Dispose()
        End Try
    End Function

End Module
