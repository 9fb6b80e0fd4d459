' Lets the user choose where downloaded files are saved, keeping the choice in
' My.Settings.prop_downloadLocation. Loading the form fills the checkbox and text box from the
' stored setting, and closing it with OK writes the text box back. Init_Settings puts the default
' folder under the common program files folder into an empty setting. Ticking the checkbox locks
' the text box and browse button onto that default path, and unticking it unlocks them for a
' custom folder.
Imports System.IO

Public Class frmProperties
    'Store current downloadlocation from previous
    Dim DOWNLOADLOCATION_DEFAULT As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) & "\UniversalDownload\Downloaded Files"
    '***********************************************************************************************
    Private Sub frmProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmProperties_ReadSettings()
    End Sub
    '***********************************************************************************************
    Private Sub frmProperties_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Only save settings if you want it.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            ' Only an OK result saves, so closing any other way discards edits made in the dialog.
            frmProperties_StoreSettings()
        End If
    End Sub

    '***********************************************************************************************
    Public Sub Init_Settings()
        With My.Settings
            'Check if any settings has been made
            If .prop_downloadLocation = [String].Empty Then .prop_downloadLocation = DOWNLOADLOCATION_DEFAULT
        End With
    End Sub
    '***********************************************************************************************
    Private Sub frmProperties_StoreSettings()
        frmProperties_StoreDownloadLocation()
    End Sub

    '***********************************************************************************************
    Private Sub frmProperties_ReadSettings()
        frmProperties_ReadDownloadLocation()
    End Sub
    '***********************************************************************************************
    Private Sub frmProperties_StoreDownloadLocation()
        Try
            ' A missing folder is created before it is saved, so a folder that is saved already
            ' existed or was just made.
            If Not Directory.Exists(Me.TextBox_DownloadLocation.Text) Then
                ' If the path cannot be created, for example an empty text box, the exception
                ' lands in the Catch and the default location is saved instead.
                Directory.CreateDirectory(TextBox_DownloadLocation.Text)
            End If
            My.Settings.prop_downloadLocation = Me.TextBox_DownloadLocation.Text
        Catch ex As Exception
            'Problem, so save default location
            My.Settings.prop_downloadLocation = DOWNLOADLOCATION_DEFAULT
        End Try
    End Sub
    '***********************************************************************************************
    Private Sub frmProperties_ReadDownloadLocation()
        'Use the default when the stored directory is missing or is the default itself
        If (Not Directory.Exists(My.Settings.prop_downloadLocation) Or My.Settings.prop_downloadLocation = DOWNLOADLOCATION_DEFAULT) Then
            ' Setting Checked raises CheckedChanged when the value changes, which disables the
            ' text box and button for the default path.
            CheckBox_DownloadLocation.Checked = True
            Me.TextBox_DownloadLocation.Text = DOWNLOADLOCATION_DEFAULT
        Else
            ' Unticking can also raise CheckedChanged, which fills the text box from the setting;
            ' the next line then sets it to the raw stored string.
            CheckBox_DownloadLocation.Checked = False
            Me.TextBox_DownloadLocation.Text = My.Settings.prop_downloadLocation
        End If
    End Sub

#Region "DownloadPath"
    '***********************************************************************************************
    Private Sub Button_DownloadLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_DownloadLocation.Click
        Dim result As DialogResult = FolderBrowserDialog_Internet.ShowDialog()

        If result = System.Windows.Forms.DialogResult.OK Then
            ' Cancelling the folder browser leaves the typed path unchanged.
            TextBox_DownloadLocation.Text = FolderBrowserDialog_Internet.SelectedPath
        End If
    End Sub
    '***********************************************************************************************
    Private Sub CheckBox_DownloadLocation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_DownloadLocation.CheckedChanged
        ' The sender is the checkbox whose handler this is, so the cast does not change which
        ' control is read.
        Dim cb As CheckBox = CType(sender, CheckBox)
        Me.TextBox_DownloadLocation.Enabled = Not cb.Checked
        Me.Button_DownloadLocation.Enabled = Not cb.Checked
        If cb.Checked Then
            Me.TextBox_DownloadLocation.Text = DOWNLOADLOCATION_DEFAULT
        Else
            Dim di As DirectoryInfo

            ' The DirectoryInfo constructor does not check that the folder exists; it throws on a
            ' malformed path, and FullName turns a relative stored path into an absolute one.
            Try
                'Try to check if it exists
                di = New DirectoryInfo(My.Settings.prop_downloadLocation)
            Catch ex As Exception
                'Problem, so set it to default
                di = New DirectoryInfo(DOWNLOADLOCATION_DEFAULT)
            End Try
            Me.TextBox_DownloadLocation.Text = di.FullName
        End If
    End Sub
#End Region

End Class
