''' <summary>
''' Reads the workbook through Microsoft Excel, late bound.
''' </summary>
Public Class MSExcelReader
    Inherits ExcelReader

    ''' <summary>
    ''' These are held as Object, so every call on them is resolved at run time against the Excel
    ''' automation objects.
    ''' </summary>
    Private application As Object
    Private workbook As Object
    Private worksheet As Object

    Public Sub New(ByVal path As String)
        ' CreateObject starts Excel through its registered ProgID, and the workbook is opened at
        ' once; openWorksheet must run before any cell is read.
        application = CreateObject("Excel.Application")
        workbook = application.Workbooks.Open(path)
    End Sub

    Public Overrides Sub openWorksheet(ByVal name As String)
        worksheet = workbook.Worksheets(name)
    End Sub

    ''' <summary>
    ''' index counts from 0; Excel counts its sheets from 1.
    ''' </summary>
    Public Overrides Sub openWorksheet(ByVal index As Int32)
        ' For example, index 0 opens Excel's sheet 1.
        worksheet = workbook.Worksheets(index + 1)
    End Sub

    Public Overrides Function GetCell(ByVal cell As String) As String
        ' Text returns the cell as Excel displays it, formatted, not its raw value.
        Return Convert.ToString(worksheet.Range(cell).Text)
    End Function

    Public Overrides Function GetRange(ByVal startIndex As String, ByVal endIndex As String) As String()()
        ' Value of a multi-cell range is a 2-D array. The loop below offsets by GetLowerBound, so
        ' it does not depend on Excel's 1-based bounds.
        Dim values As Object(,) = worksheet.Range(startIndex & ":" & endIndex).Value
        ' Dimension 0 gives the rows and dimension 1 the columns. For example, A7:G7 gives one row
        ' of seven strings.
        Dim res(values.GetLength(0) - 1)() As String
        For r As Integer = 0 To res.Length - 1
            res(r) = New String(values.GetLength(1) - 1) {}
            For c As Integer = 0 To res(r).Length - 1
                ' Convert.ToString turns an empty cell (Nothing) into String.Empty, which the
                ' empty-row test in modLanguageConvert relies on.
                res(r)(c) = Convert.ToString(values(values.GetLowerBound(0) + r, values.GetLowerBound(1) + c))
            Next
        Next
        Return res
    End Function

    Public Overrides Function GetRowData(ByVal row As Int32, ByVal startIndex As String, ByVal endIndex As String) As String()
        ' The column letters and the row number form the range, for example "A" and "G" with row 7
        ' giving A7:G7. Only its single row is returned.
        Return GetRange(startIndex & row, endIndex & row)(0)
    End Function

    Public Overrides Sub Dispose()
        ' The workbook is closed without saving before Excel itself is quit.
        If workbook IsNot Nothing Then workbook.Close(False)
        If application IsNot Nothing Then application.Quit()
    End Sub
End Class

''' <summary>
''' Reads the workbook through LibreOffice Calc, late bound.
''' </summary>
Public Class CalcReader
    Inherits ExcelReader

    Private document As Object
    Private sheet As Object

    Public Sub New(ByVal path As String)
        ' The ServiceManager is LibreOffice's automation entry point, and the Desktop it creates
        ' loads documents.
        Dim manager As Object = CreateObject("com.sun.star.ServiceManager")
        Dim desktop As Object = manager.createInstance("com.sun.star.frame.Desktop")
        ' The PropertyValue Hidden=True opens the document without a visible window.
        Dim hidden As Object = manager.Bridge_GetStruct("com.sun.star.beans.PropertyValue")
        hidden.Name = "Hidden"
        hidden.Value = True
        document = desktop.loadComponentFromURL(New Uri(path).AbsoluteUri, "_blank", 0, New Object() {hidden})
    End Sub

    Public Overrides Sub openWorksheet(ByVal name As String)
        sheet = document.Sheets.getByName(name)
    End Sub

    Public Overrides Sub openWorksheet(ByVal index As Int32)
        ' Calc counts its sheets from 0, so no offset is needed here, unlike in the Excel reader.
        sheet = document.Sheets.getByIndex(index)
    End Sub

    Public Overrides Function GetCell(ByVal cell As String) As String
        Return sheet.getCellRangeByName(cell).getString()
    End Function

    Public Overrides Function GetRange(ByVal startIndex As String, ByVal endIndex As String) As String()()
        ' getDataArray returns one array per row, each holding the cell values. Empty cells come
        ' back as empty strings, and a number such as 1 converts to "1".
        Dim rows As Object() = sheet.getCellRangeByName(startIndex & ":" & endIndex).getDataArray()
        Dim res(rows.Length - 1)() As String
        For r As Integer = 0 To rows.Length - 1
            Dim cells As Object() = rows(r)
            res(r) = Array.ConvertAll(cells, Function(v) Convert.ToString(v))
        Next
        Return res
    End Function

    Public Overrides Function GetRowData(ByVal row As Int32, ByVal startIndex As String, ByVal endIndex As String) As String()
        Return GetRange(startIndex & row, endIndex & row)(0)
    End Function

    Public Overrides Sub Dispose()
        ' Only the loaded document is closed; nothing here ends the Desktop.
        If document IsNot Nothing Then document.close(True)
    End Sub
End Class
