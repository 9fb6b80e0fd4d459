' Declares the abstract reading contract, which returns worksheet cells, ranges and rows as
' strings, plus a shared check of which spreadsheet applications are available.
Imports Microsoft.Win32

Public MustInherit Class ExcelReader

    Public MustOverride Sub openWorksheet(ByVal name As String)
    Public MustOverride Sub openWorksheet(ByVal index As Int32)

    Public MustOverride Function GetRange(ByVal startIndex As String, ByVal endIndex As String) As String()()
    Public MustOverride Function GetCell(ByVal cell As String) As String
    Public MustOverride Function GetRowData(ByVal row As Int32, ByVal startIndex As String, ByVal endIndex As String) As String()

    ''' <summary>
    ''' Builds a combined flag value by OR-ing TExcelApplicationTyp members onto None, and swallows
    ''' registry errors so the flags gathered so far are still returned.
    ''' </summary>
    Public Shared Function Check_Installed_Application() As TExcelApplicationTyp
        Dim retVal As TExcelApplicationTyp = TExcelApplicationTyp.None
        Try
            Dim hkRoot As RegistryKey = Microsoft.Win32.Registry.ClassesRoot
            ' Excel counts as installed when the Excel.Application class key exists, since
            ' OpenSubKey returns Nothing for an absent key.
            Dim hkMSExcel As RegistryKey = hkRoot.OpenSubKey("Excel.Application")

            If Not hkMSExcel Is Nothing Then
                retVal = retVal Or TExcelApplicationTyp.MicrosoftExcel
                hkMSExcel.Close()
            End If

            hkRoot.Close()
        Catch ex As Exception
        End Try

        Try
            retVal = retVal Or TExcelApplicationTyp.LibreOffice
        Catch ex As Exception
        End Try

        Return retVal
    End Function

    Public MustOverride Sub Dispose()
End Class
