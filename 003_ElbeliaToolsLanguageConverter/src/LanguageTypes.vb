Imports System.Data

''' <summary>
''' Spreadsheet applications found on this computer, combined with Or.
''' </summary>
<Flags()> _
Public Enum TExcelApplicationTyp
    None = 0
    MicrosoftExcel = 1
    LibreOffice = 2
End Enum

''' <summary>
''' One language column of the sheet: its title from the header row.
''' </summary>
Public Structure TLanguage
    Public name As String
End Structure

''' <summary>
''' The language file: table Version (version, revision) and table Position (pointer,
''' description, Language1..5; row 0 the language names, the rows after it the sheet's rows).
''' </summary>
Public Class dsLanguage
    Inherits DataSet

    Public Sub New()
        DataSetName = "dsLanguage"
    End Sub

    Public Class VersionDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Version")
            Columns.Add("Version", GetType(String))
            Columns.Add("Revision", GetType(String))
        End Sub
    End Class

    Public Class PositionDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Position")
            Columns.Add("Pointer", GetType(String))
            Columns.Add("Description", GetType(String))
            For i As Integer = 1 To 5
                Columns.Add("Language" & i, GetType(String))
            Next
        End Sub
    End Class
End Class
