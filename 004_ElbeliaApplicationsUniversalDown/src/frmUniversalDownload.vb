' Declares the controls, image lists, tool tips and helper components of a download form as
' WithEvents fields. It also holds the form's working state: one loaded file per download target,
' a language file with its options, a download flag, a queue of pending tasks, a font and a tool
' mode. Dispose releases the designer's component container and then hands off to the base Form.
' The WithEvents keyword lets Handles clauses in the class bind to these fields. Because the
' fields are Friend, other code in the same assembly can reach the controls directly.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmUniversalDownload
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even when releasing the container throws, so the
        ' base Form always tears down its window handle and child controls.
        Try
            ' The container is released only on an explicit Dispose call (disposing True); from a
            ' finalizer other managed objects may already be gone. It stays Nothing when nothing
            ' was ever added to it, hence the null check.
            If disposing AndAlso components IsNot Nothing Then
                ' Releases every component registered in the container, such as image lists, tool
                ' tips, the error provider and the help provider, in one call instead of one at a
                ' time.
                components.Dispose()
            End If
        Finally
            ' Runs last, after the container is emptied, and forwards the same disposing flag so
            ' the base class follows the same managed-versus-finalizer rule.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field unhooks the old instance's handlers and hooks the new one's whenever
    ''' it is assigned. Replacing a control at run time through its field keeps Handles-based
    ''' handlers working, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents Slieder_BalanceTool As Elbelia.Components.Slieder.Slieder
    Friend WithEvents MenuStrip_Main As System.Windows.Forms.MenuStrip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents StatusStrip_Bottom As System.Windows.Forms.StatusStrip
    Friend WithEvents PictureBox_Header As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem_Help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_Help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_About As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_Close As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Balances As System.Windows.Forms.ImageList
    Friend WithEvents Button3 As System.Windows.Forms.Button
    ''' <summary>
    ''' The DropDownPanel fields group the download targets and the language section: main device,
    ''' slide-in module, draftshield, dryer unit, load cell and language. Each target section pairs
    ''' with a local-file button, a web check box, a "no file" label and a file-info panel declared
    ''' further down.
    ''' </summary>
    Friend WithEvents DropDownPanel_MainDevice As Elbelia.Components.DropDownPanel.DropDownPanel
    Friend WithEvents DropDownPanel_SlideInModul As Elbelia.Components.DropDownPanel.DropDownPanel
    Friend WithEvents ListBox_DeviceList As System.Windows.Forms.ListBox
    Friend WithEvents Button_AutoFindDevice As System.Windows.Forms.Button
    Friend WithEvents PictureBox_DevicePreview As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox_SelectDevice As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_ProcessorWeb As System.Windows.Forms.CheckBox
    Friend WithEvents Button_ProcessorLocal As System.Windows.Forms.Button
    Friend WithEvents Panel_StartDownloadBtn As System.Windows.Forms.Panel
    ''' <summary>
    ''' This task list view has a single column header, Task, declared below. The GoodBadIcons image
    ''' list sits beside it in the declarations.
    ''' </summary>
    Friend WithEvents ListView_DownloadTask As System.Windows.Forms.ListView
    Friend WithEvents GoodBadIcons As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox_TaskList As System.Windows.Forms.GroupBox
    Friend WithEvents DropDownPanel_Draftshield As Elbelia.Components.DropDownPanel.DropDownPanel
    Friend WithEvents ProgressBar_Download As System.Windows.Forms.ProgressBar
    Friend WithEvents Button_Download_Start As System.Windows.Forms.Button
    Friend WithEvents Label_DownloadStatus As System.Windows.Forms.Label
    Friend WithEvents Button_Device_Next As System.Windows.Forms.Button
    Friend WithEvents Label_DownloadSize As System.Windows.Forms.Label
    Friend WithEvents Button_SelectFileNext As System.Windows.Forms.Button
    Friend WithEvents ToolTip_ControlInformation As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList_File As System.Windows.Forms.ImageList
    Friend WithEvents DropDownPanel_Language As Elbelia.Components.DropDownPanel.DropDownPanel
    Friend WithEvents Button_SlideInLocal As System.Windows.Forms.Button
    Friend WithEvents GroupBox_DownloadInfo As System.Windows.Forms.GroupBox
    Friend WithEvents ErrorProvider_General As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel_File_Header As System.Windows.Forms.Panel
    Friend WithEvents Label_File_Header As System.Windows.Forms.Label
    Friend WithEvents Label_Processor_T_Name As System.Windows.Forms.Label
    Friend WithEvents Label_Processor_T_Location As System.Windows.Forms.Label
    Friend WithEvents Label_Processor_T_Size As System.Windows.Forms.Label
    Friend WithEvents CheckBox_SlideInWeb As System.Windows.Forms.CheckBox
    Friend WithEvents Label_Device_Title As System.Windows.Forms.Label
    Friend WithEvents SplitContainer_DeviceMain As System.Windows.Forms.SplitContainer
    Friend WithEvents Label_Device_Interface As System.Windows.Forms.Label
    Friend WithEvents GroupBox_Device_Baudrate As System.Windows.Forms.GroupBox
    Friend WithEvents Label_Device_Baudrate As System.Windows.Forms.Label
    Friend WithEvents GroupBox_Device_Port As System.Windows.Forms.GroupBox
    Friend WithEvents Label_Device_Port As System.Windows.Forms.Label
    Friend WithEvents GroupBox_Device_Handshake As System.Windows.Forms.GroupBox
    Friend WithEvents Label_Device_Handshake As System.Windows.Forms.Label
    Friend WithEvents GroupBox_Device_Mode As System.Windows.Forms.GroupBox
    Friend WithEvents Label_Device_Mode As System.Windows.Forms.Label
    Friend WithEvents Button_Change As System.Windows.Forms.Button
    Friend WithEvents Label_DownloadTitle As System.Windows.Forms.Label
    Friend WithEvents Label_DownloadTimeTitle As System.Windows.Forms.Label
    Friend WithEvents Panel_ProcessorFileInfo As System.Windows.Forms.Panel
    Friend WithEvents Label_Processor_Filename As System.Windows.Forms.Label
    Friend WithEvents Label_Processor_FileLoc As System.Windows.Forms.Label
    Friend WithEvents Label_Processor_FileSize As System.Windows.Forms.Label
    Friend WithEvents Label_Processor_NoFile As System.Windows.Forms.Label
    Friend WithEvents LinkLabel_SetInterfaceDefault As System.Windows.Forms.LinkLabel
    Friend WithEvents DropDownPanel_DryerUnit As Elbelia.Components.DropDownPanel.DropDownPanel
    Friend WithEvents Label_DownloadTime As System.Windows.Forms.Label
    Friend WithEvents ImageList_NextPrev As System.Windows.Forms.ImageList
    Friend WithEvents Button_SelectFilePrev As System.Windows.Forms.Button
    Friend WithEvents ImageList_StartCancel As System.Windows.Forms.ImageList
    Friend WithEvents Button_DownloadPrev As System.Windows.Forms.Button
    Friend WithEvents Button_DryerUnitLocal As System.Windows.Forms.Button
    Friend WithEvents Label_DryerUnit_NoFile As System.Windows.Forms.Label
    Friend WithEvents CheckBox_DryerUnitWeb As System.Windows.Forms.CheckBox
    Friend WithEvents Panel_DryerUnit_FileInfo As System.Windows.Forms.Panel
    Friend WithEvents Label_DryerUnit_Location As System.Windows.Forms.Label
    Friend WithEvents Label_DryerUnit_Size As System.Windows.Forms.Label
    Friend WithEvents Label_DryerUnit_Name As System.Windows.Forms.Label
    Friend WithEvents Label_DryerUnit_FileLoc As System.Windows.Forms.Label
    Friend WithEvents Label_DryerUnit_FileSize As System.Windows.Forms.Label
    Friend WithEvents Label_DryerUnit_Filename As System.Windows.Forms.Label
    Friend WithEvents Panel_SlideInFileInfo As System.Windows.Forms.Panel
    Friend WithEvents Label_SlideIn_Loc As System.Windows.Forms.Label
    Friend WithEvents Label_SlideIn_Size As System.Windows.Forms.Label
    Friend WithEvents Label_SlideIn_Name As System.Windows.Forms.Label
    Friend WithEvents Label_SlideInFileLoc As System.Windows.Forms.Label
    Friend WithEvents Label_SlideInFileSize As System.Windows.Forms.Label
    Friend WithEvents Label_SlideInFilename As System.Windows.Forms.Label
    Friend WithEvents Label_SlideIn_NoFile As System.Windows.Forms.Label
    Friend WithEvents Label_Draftshield_NoFile As System.Windows.Forms.Label
    Friend WithEvents Button_DraftshieldLocal As System.Windows.Forms.Button
    Friend WithEvents Panel_DraftshieldFileInfo As System.Windows.Forms.Panel
    Friend WithEvents Label_Draftshield_Loc As System.Windows.Forms.Label
    Friend WithEvents Label_Draftshield_Size As System.Windows.Forms.Label
    Friend WithEvents Label_Draftshield_Name As System.Windows.Forms.Label
    Friend WithEvents Label_DraftshieldFileLoc As System.Windows.Forms.Label
    Friend WithEvents Label_DraftshieldFilesize As System.Windows.Forms.Label
    Friend WithEvents Label_DraftshieldFilename As System.Windows.Forms.Label
    Friend WithEvents CheckBox_DraftshieldWeb As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_Interface_AutoSettings As System.Windows.Forms.CheckBox
    Friend WithEvents DropDownPanel_Loadcell As Elbelia.Components.DropDownPanel.DropDownPanel
    Friend WithEvents Button_LoadcellLoc As System.Windows.Forms.Button
    Friend WithEvents Label_Loadcell_NoFile As System.Windows.Forms.Label
    Friend WithEvents CheckBox_LoadcellWeb As System.Windows.Forms.CheckBox
    Friend WithEvents Panel_Loadcell_FileInfo As System.Windows.Forms.Panel
    Friend WithEvents Label_Loadcell_Loc As System.Windows.Forms.Label
    Friend WithEvents Label_Loadcell_Size As System.Windows.Forms.Label
    Friend WithEvents Label_Loadcell_Name As System.Windows.Forms.Label
    Friend WithEvents Label_Loadcell_FileLoc As System.Windows.Forms.Label
    Friend WithEvents Label_Loadcell_FileSize As System.Windows.Forms.Label
    Friend WithEvents Label_Loadcell_FileName As System.Windows.Forms.Label
    Friend WithEvents ToolStripStatusLabel_Interface As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Balance As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents GroupBox_StoredLanguage As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView_StoredLanguage As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' The five place_n fields are plain text box columns, so cells built from them show typed text
    ''' rather than offering a choice.
    ''' </summary>
    Friend WithEvents place_1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents place_2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents place_3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents place_4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents place_5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox_NewLanguage As System.Windows.Forms.GroupBox
    Friend WithEvents Button_Language_OpenLocal As System.Windows.Forms.Button
    Friend WithEvents DataGridView_SelectLanguage As System.Windows.Forms.DataGridView
    Friend WithEvents CheckBox_LanguageClearAll As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Despite the TextBoxColumn names, these five fields are DataGridViewComboBoxColumn. Cells
    ''' built from them hold a drop-down list, and a value must match an item in the column's list
    ''' or the grid raises a DataError.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Button_Language_Refresh As System.Windows.Forms.Button
    Friend WithEvents HelpProvider_Main As System.Windows.Forms.HelpProvider
    Friend WithEvents MenuItem_Tools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem_Options As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_Properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label_SelectDevice_NoBalance As System.Windows.Forms.Label
    Friend WithEvents ImageList_General As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ToolStripMenuItem_ClientInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_CalCor As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Task is a ListView ColumnHeader, not a task object; the queued tasks themselves live in
    ''' taskListCollection.
    ''' </summary>
    Friend WithEvents Task As System.Windows.Forms.ColumnHeader
    Friend WithEvents menuitem_LanguageConverter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuitem_eepromwriter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label_Mode_ServiceIntern As System.Windows.Forms.Label

#Region " Properties "

    ''' <summary>
    ''' Holds the device name as a String; it is Nothing until first assigned, so comparisons with
    ''' it must allow for that.
    ''' </summary>
    Private lastSelectedDevice As String

    ''' <summary>
    ''' There is one field per download target, and each is set and cleared on its own.
    ''' </summary>
    Private processor_Binary As BinaryFile
    ''' <summary>
    ''' Like processor_Binary, this field starts as Nothing, so a Nothing check tells whether a file
    ''' has been chosen for that target.
    ''' </summary>
    Private slideInModul_Binary As BinaryFile
    Private dryerUnit_Binary As BinaryFile
    Private draftshield_Binary As BinaryFile
    Private loadcell_Binary As BinaryFile
    ''' <summary>
    ''' A single language file covers the whole form, unlike the per-target binary fields above; it
    ''' is Nothing until assigned.
    ''' </summary>
    Private language_File As LanguageFile

    ''' <summary>
    ''' The field initializer runs once per form instance before the constructor body. New
    ''' String(MAX_LANGUAGE - 1) {} makes an array of MAX_LANGUAGE slots indexed 0 to MAX_LANGUAGE -
    ''' 1; if MAX_LANGUAGE were 5, valid indices would be 0 through 4. Every slot starts as Nothing,
    ''' not as an empty string.
    ''' </summary>
    Private language_options As New modDeclaration.TLanguageOptions(New String(MAX_LANGUAGE - 1) {})
    ''' <summary>
    ''' Defaults to False when the form is created, so any loop or check that reads it sees "not
    ''' running" until code sets it.
    ''' </summary>
    Private runDownload As Boolean
    ''' <summary>
    ''' Queue is first-in, first-out, so tasks leave in the order they were added. Peek or Dequeue
    ''' on an empty Queue throws InvalidOperationException, so check Count first.
    ''' </summary>
    Private taskListCollection As New Queue(Of modDeclaration.TTaskListItem)
    ''' <summary>
    ''' Starts as Nothing; a Font is not added to the components container, so the Dispose override
    ''' above does not release it.
    ''' </summary>
    Private selectedFont As Font
    ''' <summary>
    ''' TToolMode is a type nested inside this form class, so code outside must qualify it as
    ''' frmUniversalDownload.TToolMode.
    ''' </summary>
    Private toolMode As frmUniversalDownload.TToolMode
#End Region

End Class
