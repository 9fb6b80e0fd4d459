' Lets the user pick an Excel-style language workbook and a destination file, reads the workbook
' into a dsLanguage dataset, and writes that dataset out as XML. At load the form asks which
' spreadsheet application is available and keeps the answer in application_typ, which every read
' passes on. A source chosen by dialog or by drag and drop goes through OpenXlsFile, which
' rebuilds data from the info, version and position reads in that order; Button_Convert later
' writes whatever data holds. Update_View mirrors sourceFile and destFile into the labels and
' enables conversion only when both are set.
Imports System.IO
Imports System.Windows.Forms
Imports LukeSw.Windows.Forms
Imports Elbelia.Tools.LanguageConverter.modLanguageConvert

Public Class LanguageConverter

    Private sourceFile As FileInfo = Nothing
    Private destFile As FileInfo = Nothing
    ''' <summary>
    ''' Rebuilt by each OpenXlsFile call; after a failed read it can hold only the tables added
    ''' before the failure.
    ''' </summary>
    Private data As dsLanguage = Nothing
    ''' <summary>
    ''' Language columns read from the workbook; passed into the data read so positions are read
    ''' against those languages.
    ''' </summary>
    Private languageInfo As TLanguage()
    ''' <summary>
    ''' Set once at load; a None result closes the form, so later reads always get the detected
    ''' application.
    ''' </summary>
    Private application_typ As TExcelApplicationTyp = TExcelApplicationTyp.None

    ''' <summary>
    ''' Called after every change of source or destination; an empty label pair means no file is
    ''' chosen.
    ''' </summary>
    Private Sub Update_View()
        If Not sourceFile Is Nothing Then
            Label_PathSource.Text = sourceFile.DirectoryName
            Label_Filename.Text = sourceFile.Name
        Else
            Label_Filename.Text = String.Empty
            Label_PathSource.Text = String.Empty
        End If

        If Not destFile Is Nothing Then
            Label_PathDestination.Text = destFile.DirectoryName
            Label_FilenameDestination.Text = destFile.Name
        Else
            Label_PathDestination.Text = String.Empty
            Label_FilenameDestination.Text = String.Empty
        End If

        ' Both files are required, so a failed read that clears sourceFile disables conversion
        ' again even when a destination is set.
        Button_Convert.Enabled = Not sourceFile Is Nothing AndAlso Not destFile Is Nothing
    End Sub

    Private Sub LanguageConverter_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        application_typ = ExcelReader.Check_Installed_Application()
        If application_typ = TExcelApplicationTyp.None Then
            VDialog.Show("No valid program found for the conversion. Please make sure that either Microsoft Excel or OpenOffice Calc is installed and try again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Close()
            ' Exit Sub skips Update_View once the form is closing.
            Exit Sub
        End If

        Update_View()
    End Sub

    Private Sub Button_OpenSource_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_OpenSource.Click
        OpenFileDialog_Xls.InitialDirectory = My.Settings.openFile_Path
        Dim result As DialogResult = OpenFileDialog_Xls.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            sourceFile = New FileInfo(OpenFileDialog_Xls.FileName)
            My.Settings.openFile_Path = sourceFile.DirectoryName
            ' The save folder is seeded from the opened file only while no save folder is stored
            ' yet.
            If (My.Settings.saveFile_Path = String.Empty) Then
                My.Settings.saveFile_Path = sourceFile.DirectoryName
            End If
            My.Settings.Save()

            ' OpenXlsFile ends with Update_View, so the labels refresh on this path as well.
            OpenXlsFile()
        End If
    End Sub

    Private Sub Button_OpenDest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_OpenDest.Click
        SaveFileDialog_Lang.InitialDirectory = My.Settings.saveFile_Path
        Dim result As DialogResult = SaveFileDialog_Lang.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            destFile = New FileInfo(SaveFileDialog_Lang.FileName)
            ' Remembered as the initial folder for the next save dialog.
            My.Settings.saveFile_Path = destFile.DirectoryName
            Update_View()
        End If
    End Sub

    Private Sub Button_Convert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Convert.Click
        ' Guard for a call without a destination; the button itself is only enabled when both
        ' files are set.
        If (destFile Is Nothing) Then
            Exit Sub
        End If

        Try
            ' Writes the dataset, including the Version and Position tables added by OpenXlsFile,
            ' as XML to the chosen path.
            data.WriteXml(destFile.FullName)
            VDialog.Show("Languagefile successful created.", "Done", MessageBoxButtons.OK, MessageBoxIcon.None)
        Catch ex As Exception
            VDialog.Show("Error while writing Language File. Try again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads in a fixed order: language info first, since the data read needs it, then the version
    ''' table, then the positions.
    ''' </summary>
    Private Sub OpenXlsFile()
        Try
            LanguageConverter_SetStatusText("Read File...")
            Panel_All.Enabled = False
            ' DoEvents lets the status text and the disabled panel paint before the read blocks
            ' the UI thread.
            Application.DoEvents()

            ' Data is replaced before the null check, so previously loaded tables are dropped even
            ' when no source is set.
            data = New dsLanguage()

            If (sourceFile Is Nothing) Then
                ' Exit Sub inside Try still runs Finally, so the panel is re-enabled and the view
                ' refreshed on every path.
                Exit Sub
            End If

            languageInfo = modLanguageConvert_ReadExcelFileInfo(sourceFile, application_typ)
            If (languageInfo Is Nothing) Then
                VDialog.Show("Could not ready Language Information.", "Read Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Clearing sourceFile makes Update_View blank the source labels and disable
                ' conversion.
                sourceFile = Nothing
                Exit Sub
            End If

            Dim version As dsLanguage.VersionDataTable = modLanguageConvert_ReadExcelFileVersion(sourceFile, application_typ)
            If (version Is Nothing) Then
                VDialog.Show("Could not ready Language Version.", "Read Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                sourceFile = Nothing
                Exit Sub
            End If
            data.Tables.Add(version)

            Dim tableContent As dsLanguage.PositionDataTable = modLanguageConvert_ReadExcelFileData(sourceFile, languageInfo, application_typ)
            If (tableContent Is Nothing) Then
                VDialog.Show("Could not ready Language Data.", "Read Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                sourceFile = Nothing
                Exit Sub
            End If
            data.Tables.Add(tableContent)

        Catch ex As Exception
            ' Any exception from the reads is shown with its message, and the source is cleared as
            ' in the null cases.
            VDialog.Show("Error while converting: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            sourceFile = Nothing
        Finally
            LanguageConverter_ClearStatusText()
            Panel_All.Enabled = True

            Update_View()
        End Try
    End Sub

    Public Sub LanguageConverter_SetStatusText(ByVal text As String)
        ' A Nothing text leaves the current status unchanged instead of clearing it.
        If (text Is Nothing) Then
            Exit Sub
        End If

        StatusStripLabel_Action.Text = text
    End Sub

    Public Sub LanguageConverter_ClearStatusText()
        StatusStripLabel_Action.Text = String.Empty
    End Sub

    Private Sub LanguageConverter_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragEnter
        Dim files() As String

        ' Only do the copy when a file is being dropped.   
        ' For all other contents being dropped (text, pictures (?), ...) don´t allow droping
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Handle being dropped when ctl has a registered data type.
            ' Ignore all files that don´t match the allowed file extension 
            ' (also supports dropping when multiple files selected + dragged)

            ' Get list of files to copy:
            files = CType(e.Data.GetData(DataFormats.FileDrop), String())

            ' The effect stays None unless some file qualifies, which refuses the drop. The
            ' extension is tested in any case, e.g. "C:\t\lang.XLS" gives ".xls"; ".xlsx" also
            ' matches, since Contains is used.
            For Each file As String In files
                    If (Path.GetExtension(file).ToLower().Contains("xls")) Then
                    e.Effect = DragDropEffects.Copy
                End If
            Next
        End If
    End Sub

    Private Sub LanguageConverter_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragDrop
        Dim files() As String
        Dim retFile As String = String.Empty

        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Exit Sub
        End If

        ' Handle being dropped when ctl has a registered data type.
        ' Ignore all files that don´t match the allowed file extension 
        ' (also supports dropping when multiple files selected + dragged)

        ' Get list of files to copy:
        files = CType(e.Data.GetData(DataFormats.FileDrop), String())

        ' When several files qualify, the last one in the dropped list wins, e.g. dropping a.xls
        ' and b.xlsx opens b.xlsx.
        For Each file As String In files
            If (Path.GetExtension(file).ToLower().Contains("xls")) Then
                retFile = file
            End If
        Next

        ' No qualifying file means the drop is ignored and the current source stays.
        If retFile = String.Empty Then
            Exit Sub
        Else
            ' Unlike the dialog path, a dropped file does not update the stored open or save
            ' folders.
            sourceFile = New FileInfo(retFile)
            OpenXlsFile()
        End If
    End Sub

End Class
