' Stand-in for LibreOffice Calc (a host program not on this machine): "com.sun.star.ServiceManager"
' with the members the language converter calls, reading the workbook file itself.
Imports System.Runtime.InteropServices

<ProgId("com.sun.star.ServiceManager")> _
Public Class CalcServiceManager
    Public Function createInstance(ByVal name As String) As Object
        If name = "com.sun.star.frame.Desktop" Then Return New CalcDesktop
        Throw New ArgumentException("Unknown service " & name)
    End Function

    ''' <summary>
    ''' Any name gives a PropertyValue in this stub, unlike the real Automation bridge, which builds
    ''' the struct type that is named.
    ''' </summary>
    Public Function Bridge_GetStruct(ByVal name As String) As Object
        Return New PropertyValue
    End Function
End Class

Public Class PropertyValue
    Public Name As String
    Public Value As Object
End Class

Public Class CalcDesktop
    Public Function loadComponentFromURL(ByVal url As String, ByVal target As String, ByVal flags As Integer, ByVal args As Object()) As CalcDocument
        Return New CalcDocument(Sheet.Load(New Uri(url).LocalPath))
    End Function
End Class

Public Class CalcDocument
    Public ReadOnly Sheets As CalcSheets

    Friend Sub New(ByVal sheets As List(Of Sheet))
        Me.Sheets = New CalcSheets(sheets)
    End Sub

    Public Sub close(ByVal deliverOwnership As Boolean)
    End Sub
End Class

Public Class CalcSheets
    Private ReadOnly sheets As List(Of Sheet)

    Friend Sub New(ByVal sheets As List(Of Sheet))
        Me.sheets = sheets
    End Sub

    ''' <summary>
    ''' A sheet name that is not found gives a sheet wrapping Nothing in this stub, unlike Calc,
    ''' which throws NoSuchElementException.
    ''' </summary>
    Public Function getByName(ByVal name As String) As CalcSheet
        Return New CalcSheet(sheets.Find(Function(s) s.Name = name))
    End Function

    Public Function getByIndex(ByVal index As Integer) As CalcSheet
        Return New CalcSheet(sheets(index))
    End Function
End Class

Public Class CalcSheet
    Private ReadOnly data As Sheet

    Friend Sub New(ByVal data As Sheet)
        Me.data = data
    End Sub

    Public Function getCellRangeByName(ByVal address As String) As CalcCellRange
        Return New CalcCellRange(data.Area(address))
    End Function
End Class

Public Class CalcCellRange
    Private ReadOnly cells As Object(,)

    Friend Sub New(ByVal cells As Object(,))
        Me.cells = cells
    End Sub

    Public Function getString() As String
        Return Convert.ToString(cells(0, 0))
    End Function

    ''' <summary>
    ''' One array per row; an empty cell is an empty string, as Calc gives it.
    ''' </summary>
    Public Function getDataArray() As Object()
        Dim rows(cells.GetLength(0) - 1) As Object
        For r As Integer = 0 To rows.Length - 1
            Dim row(cells.GetLength(1) - 1) As Object
            For c As Integer = 0 To row.Length - 1
                row(c) = If(cells(r, c), String.Empty)
            Next
            rows(r) = row
        Next
        Return rows
    End Function
End Class
