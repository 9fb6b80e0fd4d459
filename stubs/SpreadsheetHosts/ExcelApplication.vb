' Stand-in for Microsoft Excel (a host program not on this machine): "Excel.Application" with the
' members the language converter calls, reading the workbook file itself.
Imports System.Runtime.InteropServices

<ProgId("Excel.Application")> _
Public Class ExcelApplication
    Public ReadOnly Property Workbooks As New ExcelWorkbooks

    Public Sub Quit()
    End Sub
End Class

Public Class ExcelWorkbooks
    Public Function Open(ByVal path As String) As ExcelWorkbook
        Return New ExcelWorkbook(Sheet.Load(path))
    End Function
End Class

Public Class ExcelWorkbook
    Private ReadOnly sheets As List(Of Sheet)

    Friend Sub New(ByVal sheets As List(Of Sheet))
        Me.sheets = sheets
    End Sub

    ''' <summary>
    ''' A sheet by its name or by its number, counted from 1.
    ''' </summary>
    Public ReadOnly Property Worksheets(ByVal index As Object) As ExcelWorksheet
        Get
            If TypeOf index Is String Then Return New ExcelWorksheet(sheets.Find(Function(s) s.Name = CStr(index)))
            Return New ExcelWorksheet(sheets(CInt(index) - 1))
        End Get
    End Property

    Public Sub Close(ByVal saveChanges As Boolean)
    End Sub
End Class

Public Class ExcelWorksheet
    Private ReadOnly data As Sheet

    Friend Sub New(ByVal data As Sheet)
        Me.data = data
    End Sub

    Public Function Range(ByVal address As String) As ExcelRange
        Return New ExcelRange(data.Area(address))
    End Function
End Class

Public Class ExcelRange
    Private ReadOnly cells As Object(,)

    Friend Sub New(ByVal cells As Object(,))
        Me.cells = cells
    End Sub

    ''' <summary>
    ''' One cell gives its value; several give an array counted from 1, as Excel does.
    ''' </summary>
    Public ReadOnly Property Value As Object
        Get
            If cells.Length = 1 Then Return cells(0, 0)
            Dim res As Array = Array.CreateInstance(GetType(Object), New Integer() {cells.GetLength(0), cells.GetLength(1)}, New Integer() {1, 1})
            For r As Integer = 0 To cells.GetLength(0) - 1
                For c As Integer = 0 To cells.GetLength(1) - 1
                    res.SetValue(cells(r, c), r + 1, c + 1)
                Next
            Next
            Return res
        End Get
    End Property

    Public ReadOnly Property Text As String
        Get
            Return Convert.ToString(cells(0, 0))
        End Get
    End Property
End Class
