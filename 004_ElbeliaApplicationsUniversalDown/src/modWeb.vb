Imports System.Net
Imports System.IO

''' <summary>
''' Finds and fetches a firmware file from a fixed download page. The page's HTML is read in one
''' request, scanned line by line for links into the firmware folder, and the first twelve-character
''' name matching the requested prefix is downloaded into the folder in
''' My.Settings.prop_downloadLocation. The local path is returned, or an empty string after an error
''' dialog when nothing matches or the download fails; a file already present locally is reused
''' without downloading again.
''' </summary>
Module modWeb
    Private Const webFilesLocation As String = "https://www.fw.example/download/Firmware"
    Private Const searchString As String = "href=""http://www.fw.example/download/Firmware/"

    Public Function modWeb_DownloadFile(ByVal fileType As String) As String
        Dim strContent As String

        ' An empty prefix returns at once, without contacting the server.
        If fileType = String.Empty Then Return String.Empty

        Const length As Integer = 12

        Dim request As WebRequest = WebRequest.Create(webFilesLocation)
        Dim response As WebResponse = request.GetResponse()
        Dim reader As StreamReader = New StreamReader(response.GetResponseStream)
        strContent = reader.ReadToEnd
        reader.Close()
        response.Close()

        Dim allLines() As String = Split(strContent, vbLf)

        Dim webFileName As String = String.Empty
        Dim HrefPosition As Integer
        Dim fileName As String

        For Each line As String In allLines
            HrefPosition = line.IndexOf(searchString)
            If HrefPosition >= 0 Then
                ' Mid is 1-based and HrefPosition is 0-based, so position HrefPosition + 47 is the
                ' first character after the 46-character searchString.
                fileName = Mid(line, HrefPosition + 47)
                fileName = Left(fileName, length)
                ' Accepts only names shaped like xxx-xxxx.xxx, with '-' as the fourth character
                ' and '.' as the ninth.
                If fileName(3) = "-" And fileName(8) = "." Then
                    ' The first link whose name starts with fileType wins; later matches are
                    ' ignored.
                    If Left(fileName, fileType.Length) = fileType Then
                        webFileName = fileName
                        Exit For
                    End If
                End If
            End If
        Next
        If webFileName = String.Empty Then
            LukeSw.Windows.Forms.VDialog.Show(frmUniversalDownload, "No File online for that balance.", "WebDownload Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End If
        ' An existing local copy is reused; its contents are not compared with the server's.
        If Not File.Exists(My.Settings.prop_downloadLocation & "\" & webFileName) Then
            Try
                My.Computer.Network.DownloadFile(webFilesLocation & "/" & webFileName, _
                                                 My.Settings.prop_downloadLocation & "\" & webFileName)
            Catch ex As Exception
                LukeSw.Windows.Forms.VDialog.Show(frmUniversalDownload, "Download Error. " & _
                            "Could not download File """ & webFileName & """ to location " & My.Settings.prop_downloadLocation, "Download Error", _
                                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return String.Empty
            End Try
        End If
        Return My.Settings.prop_downloadLocation & "\" & webFileName
    End Function
End Module
