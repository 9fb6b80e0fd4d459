' Stand-in, not the real application: the workbook as both spreadsheet stand-ins see it, read
' from .xls or .xlsx through ExcelDataReader.
Imports System.IO
Imports ExcelDataReader

Public Class Sheet
    Public ReadOnly Name As String
    Private ReadOnly rows As New List(Of Object())

    Friend Sub New(ByVal reader As IExcelDataReader)
        Name = reader.Name
        While reader.Read()
            Dim values(reader.FieldCount - 1) As Object
            For i As Integer = 0 To values.Length - 1
                values(i) = reader.GetValue(i)
            Next
            rows.Add(values)
        End While
    End Sub

    ''' <summary>
    ''' The cells of an address such as "A4" or "C6:G6", by row then column; an empty cell is Nothing.
    ''' </summary>
    Public Function Area(ByVal address As String) As Object(,)
        Dim corners As String() = address.Split(":"c)
        Dim first As Point = ToCell(corners(0)), last As Point = ToCell(corners(corners.Length - 1))
        Dim res(last.Y - first.Y, last.X - first.X) As Object
        For r As Integer = first.Y To last.Y
            For c As Integer = first.X To last.X
                If r < rows.Count AndAlso c < rows(r).Length AndAlso Not IsDBNull(rows(r)(c)) Then res(r - first.Y, c - first.X) = rows(r)(c)
            Next
        Next
        Return res
    End Function

    ''' <summary>
    ''' "C6" is column 2, row 5, counted from 0.
    ''' </summary>
    Private Shared Function ToCell(ByVal cell As String) As Point
        Dim column As Integer = 0, i As Integer = 0
        While Char.IsLetter(cell(i))
            column = column * 26 + (AscW(Char.ToUpperInvariant(cell(i))) - AscW("A"c) + 1)
            i += 1
        End While
        Return New Point(column - 1, CInt(cell.Substring(i)) - 1)
    End Function

    Public Shared Function Load(ByVal path As String) As List(Of Sheet)
        Dim sheets As New List(Of Sheet)
        Using stream As FileStream = File.Open(path, FileMode.Open, FileAccess.Read)
            Using reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
                Do
                    sheets.Add(New Sheet(reader))
                Loop While reader.NextResult()
            End Using
        End Using
        Return sheets
    End Function
End Class
