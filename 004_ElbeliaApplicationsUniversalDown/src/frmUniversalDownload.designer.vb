Partial Class frmUniversalDownload
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUniversalDownload))
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MenuStrip_Main = New System.Windows.Forms.MenuStrip()
        Me.MenuItem_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Open = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Close = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem_Tools = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_ClientInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_CalCor = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuitem_LanguageConverter = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuitem_eepromwriter = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem_Options = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Properties = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem_Help = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Help = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_About = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip_Bottom = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel_Balance = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel_Interface = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Balances = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList_File = New System.Windows.Forms.ImageList(Me.components)
        Me.GoodBadIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ToolTip_ControlInformation = New System.Windows.Forms.ToolTip(Me.components)
        Me.Slieder_BalanceTool = New Elbelia.Components.Slieder.Slieder()
        Me.SplitContainer_DeviceMain = New System.Windows.Forms.SplitContainer()
        Me.CheckBox_Interface_AutoSettings = New System.Windows.Forms.CheckBox()
        Me.LinkLabel_SetInterfaceDefault = New System.Windows.Forms.LinkLabel()
        Me.Button_Change = New System.Windows.Forms.Button()
        Me.ImageList_General = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox_Device_Handshake = New System.Windows.Forms.GroupBox()
        Me.Label_Device_Handshake = New System.Windows.Forms.Label()
        Me.GroupBox_Device_Mode = New System.Windows.Forms.GroupBox()
        Me.Label_Device_Mode = New System.Windows.Forms.Label()
        Me.GroupBox_Device_Baudrate = New System.Windows.Forms.GroupBox()
        Me.Label_Device_Baudrate = New System.Windows.Forms.Label()
        Me.GroupBox_Device_Port = New System.Windows.Forms.GroupBox()
        Me.Label_Device_Port = New System.Windows.Forms.Label()
        Me.Label_Device_Interface = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button_Device_Next = New System.Windows.Forms.Button()
        Me.ImageList_NextPrev = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox_SelectDevice = New System.Windows.Forms.GroupBox()
        Me.Label_SelectDevice_NoBalance = New System.Windows.Forms.Label()
        Me.ListBox_DeviceList = New System.Windows.Forms.ListBox()
        Me.Button_AutoFindDevice = New System.Windows.Forms.Button()
        Me.PictureBox_DevicePreview = New System.Windows.Forms.PictureBox()
        Me.Label_Device_Title = New System.Windows.Forms.Label()
        Me.DropDownPanel_Language = New Elbelia.Components.DropDownPanel.DropDownPanel()
        Me.GroupBox_NewLanguage = New System.Windows.Forms.GroupBox()
        Me.CheckBox_LanguageClearAll = New System.Windows.Forms.CheckBox()
        Me.DataGridView_SelectLanguage = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Button_Language_OpenLocal = New System.Windows.Forms.Button()
        Me.GroupBox_StoredLanguage = New System.Windows.Forms.GroupBox()
        Me.Button_Language_Refresh = New System.Windows.Forms.Button()
        Me.DataGridView_StoredLanguage = New System.Windows.Forms.DataGridView()
        Me.place_1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.place_2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.place_3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.place_4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.place_5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel_StartDownloadBtn = New System.Windows.Forms.Panel()
        Me.Button_SelectFilePrev = New System.Windows.Forms.Button()
        Me.Button_SelectFileNext = New System.Windows.Forms.Button()
        Me.DropDownPanel_Loadcell = New Elbelia.Components.DropDownPanel.DropDownPanel()
        Me.Button_LoadcellLoc = New System.Windows.Forms.Button()
        Me.Label_Loadcell_NoFile = New System.Windows.Forms.Label()
        Me.CheckBox_LoadcellWeb = New System.Windows.Forms.CheckBox()
        Me.Panel_Loadcell_FileInfo = New System.Windows.Forms.Panel()
        Me.Label_Loadcell_Loc = New System.Windows.Forms.Label()
        Me.Label_Loadcell_Size = New System.Windows.Forms.Label()
        Me.Label_Loadcell_Name = New System.Windows.Forms.Label()
        Me.Label_Loadcell_FileLoc = New System.Windows.Forms.Label()
        Me.Label_Loadcell_FileSize = New System.Windows.Forms.Label()
        Me.Label_Loadcell_FileName = New System.Windows.Forms.Label()
        Me.DropDownPanel_DryerUnit = New Elbelia.Components.DropDownPanel.DropDownPanel()
        Me.Button_DryerUnitLocal = New System.Windows.Forms.Button()
        Me.Label_DryerUnit_NoFile = New System.Windows.Forms.Label()
        Me.CheckBox_DryerUnitWeb = New System.Windows.Forms.CheckBox()
        Me.Panel_DryerUnit_FileInfo = New System.Windows.Forms.Panel()
        Me.Label_DryerUnit_Location = New System.Windows.Forms.Label()
        Me.Label_DryerUnit_Size = New System.Windows.Forms.Label()
        Me.Label_DryerUnit_Name = New System.Windows.Forms.Label()
        Me.Label_DryerUnit_FileLoc = New System.Windows.Forms.Label()
        Me.Label_DryerUnit_FileSize = New System.Windows.Forms.Label()
        Me.Label_DryerUnit_Filename = New System.Windows.Forms.Label()
        Me.DropDownPanel_Draftshield = New Elbelia.Components.DropDownPanel.DropDownPanel()
        Me.Label_Draftshield_NoFile = New System.Windows.Forms.Label()
        Me.Button_DraftshieldLocal = New System.Windows.Forms.Button()
        Me.Panel_DraftshieldFileInfo = New System.Windows.Forms.Panel()
        Me.Label_Draftshield_Loc = New System.Windows.Forms.Label()
        Me.Label_Draftshield_Size = New System.Windows.Forms.Label()
        Me.Label_Draftshield_Name = New System.Windows.Forms.Label()
        Me.Label_DraftshieldFileLoc = New System.Windows.Forms.Label()
        Me.Label_DraftshieldFilesize = New System.Windows.Forms.Label()
        Me.Label_DraftshieldFilename = New System.Windows.Forms.Label()
        Me.CheckBox_DraftshieldWeb = New System.Windows.Forms.CheckBox()
        Me.DropDownPanel_SlideInModul = New Elbelia.Components.DropDownPanel.DropDownPanel()
        Me.Label_SlideIn_NoFile = New System.Windows.Forms.Label()
        Me.Panel_SlideInFileInfo = New System.Windows.Forms.Panel()
        Me.Label_SlideIn_Loc = New System.Windows.Forms.Label()
        Me.Label_SlideIn_Size = New System.Windows.Forms.Label()
        Me.Label_SlideIn_Name = New System.Windows.Forms.Label()
        Me.Label_SlideInFileLoc = New System.Windows.Forms.Label()
        Me.Label_SlideInFileSize = New System.Windows.Forms.Label()
        Me.Label_SlideInFilename = New System.Windows.Forms.Label()
        Me.Button_SlideInLocal = New System.Windows.Forms.Button()
        Me.CheckBox_SlideInWeb = New System.Windows.Forms.CheckBox()
        Me.DropDownPanel_MainDevice = New Elbelia.Components.DropDownPanel.DropDownPanel()
        Me.Label_Processor_NoFile = New System.Windows.Forms.Label()
        Me.Panel_ProcessorFileInfo = New System.Windows.Forms.Panel()
        Me.Label_Processor_FileLoc = New System.Windows.Forms.Label()
        Me.Label_Processor_FileSize = New System.Windows.Forms.Label()
        Me.Label_Processor_Filename = New System.Windows.Forms.Label()
        Me.Label_Processor_T_Location = New System.Windows.Forms.Label()
        Me.Label_Processor_T_Size = New System.Windows.Forms.Label()
        Me.Label_Processor_T_Name = New System.Windows.Forms.Label()
        Me.CheckBox_ProcessorWeb = New System.Windows.Forms.CheckBox()
        Me.Button_ProcessorLocal = New System.Windows.Forms.Button()
        Me.Panel_File_Header = New System.Windows.Forms.Panel()
        Me.Label_File_Header = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button_DownloadPrev = New System.Windows.Forms.Button()
        Me.Label_DownloadTitle = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox_TaskList = New System.Windows.Forms.GroupBox()
        Me.ListView_DownloadTask = New System.Windows.Forms.ListView()
        Me.Task = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox_DownloadInfo = New System.Windows.Forms.GroupBox()
        Me.Button_Download_Start = New System.Windows.Forms.Button()
        Me.ImageList_StartCancel = New System.Windows.Forms.ImageList(Me.components)
        Me.Label_DownloadTime = New System.Windows.Forms.Label()
        Me.Label_DownloadTimeTitle = New System.Windows.Forms.Label()
        Me.Label_DownloadSize = New System.Windows.Forms.Label()
        Me.ProgressBar_Download = New System.Windows.Forms.ProgressBar()
        Me.Label_DownloadStatus = New System.Windows.Forms.Label()
        Me.ErrorProvider_General = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox_Header = New System.Windows.Forms.PictureBox()
        Me.HelpProvider_Main = New System.Windows.Forms.HelpProvider()
        Me.Label_Mode_ServiceIntern = New System.Windows.Forms.Label()
        Me.MenuStrip_Main.SuspendLayout()
        Me.StatusStrip_Bottom.SuspendLayout()
        Me.Slieder_BalanceTool.collapsablePanel2.SuspendLayout()
        Me.Slieder_BalanceTool.collapsablePanel3.SuspendLayout()
        Me.Slieder_BalanceTool.collapsablePanel4.SuspendLayout()
        CType(Me.SplitContainer_DeviceMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer_DeviceMain.Panel1.SuspendLayout()
        Me.SplitContainer_DeviceMain.Panel2.SuspendLayout()
        Me.SplitContainer_DeviceMain.SuspendLayout()
        Me.GroupBox_Device_Handshake.SuspendLayout()
        Me.GroupBox_Device_Mode.SuspendLayout()
        Me.GroupBox_Device_Baudrate.SuspendLayout()
        Me.GroupBox_Device_Port.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox_SelectDevice.SuspendLayout()
        CType(Me.PictureBox_DevicePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DropDownPanel_Language.DropDownPanel.SuspendLayout()
        Me.DropDownPanel_Language.SuspendLayout()
        Me.GroupBox_NewLanguage.SuspendLayout()
        CType(Me.DataGridView_SelectLanguage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_StoredLanguage.SuspendLayout()
        CType(Me.DataGridView_StoredLanguage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_StartDownloadBtn.SuspendLayout()
        Me.DropDownPanel_Loadcell.DropDownPanel.SuspendLayout()
        Me.DropDownPanel_Loadcell.SuspendLayout()
        Me.Panel_Loadcell_FileInfo.SuspendLayout()
        Me.DropDownPanel_DryerUnit.DropDownPanel.SuspendLayout()
        Me.DropDownPanel_DryerUnit.SuspendLayout()
        Me.Panel_DryerUnit_FileInfo.SuspendLayout()
        Me.DropDownPanel_Draftshield.DropDownPanel.SuspendLayout()
        Me.DropDownPanel_Draftshield.SuspendLayout()
        Me.Panel_DraftshieldFileInfo.SuspendLayout()
        Me.DropDownPanel_SlideInModul.DropDownPanel.SuspendLayout()
        Me.DropDownPanel_SlideInModul.SuspendLayout()
        Me.Panel_SlideInFileInfo.SuspendLayout()
        Me.DropDownPanel_MainDevice.DropDownPanel.SuspendLayout()
        Me.DropDownPanel_MainDevice.SuspendLayout()
        Me.Panel_ProcessorFileInfo.SuspendLayout()
        Me.Panel_File_Header.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupBox_TaskList.SuspendLayout()
        Me.GroupBox_DownloadInfo.SuspendLayout()
        CType(Me.ErrorProvider_General, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBox_Header, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip_Main
        '
        Me.MenuStrip_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem_File, Me.MenuItem_Tools, Me.MenuItem_Options, Me.MenuItem_Help})
        Me.MenuStrip_Main.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip_Main.Name = "MenuStrip_Main"
        Me.MenuStrip_Main.Size = New System.Drawing.Size(626, 24)
        Me.MenuStrip_Main.TabIndex = 1
        Me.MenuStrip_Main.Text = "Main Menu"
        '
        'MenuItem_File
        '
        Me.MenuItem_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_Open, Me.ToolStripMenuItem_Close, Me.ToolStripSeparator1, Me.ToolStripMenuItem_Exit})
        Me.MenuItem_File.Name = "MenuItem_File"
        Me.MenuItem_File.Size = New System.Drawing.Size(37, 20)
        Me.MenuItem_File.Text = "File"
        '
        'ToolStripMenuItem_Open
        '
        Me.ToolStripMenuItem_Open.Name = "ToolStripMenuItem_Open"
        Me.ToolStripMenuItem_Open.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripMenuItem_Open.Text = "Open..."
        Me.ToolStripMenuItem_Open.Visible = False
        '
        'ToolStripMenuItem_Close
        '
        Me.ToolStripMenuItem_Close.Name = "ToolStripMenuItem_Close"
        Me.ToolStripMenuItem_Close.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripMenuItem_Close.Text = "Close"
        Me.ToolStripMenuItem_Close.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(109, 6)
        '
        'ToolStripMenuItem_Exit
        '
        Me.ToolStripMenuItem_Exit.Name = "ToolStripMenuItem_Exit"
        Me.ToolStripMenuItem_Exit.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripMenuItem_Exit.Text = "Exit"
        '
        'MenuItem_Tools
        '
        Me.MenuItem_Tools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_ClientInfo, Me.ToolStripMenuItem_CalCor, Me.menuitem_LanguageConverter, Me.menuitem_eepromwriter})
        Me.MenuItem_Tools.Name = "MenuItem_Tools"
        Me.MenuItem_Tools.Size = New System.Drawing.Size(48, 20)
        Me.MenuItem_Tools.Text = "Tools"
        '
        'ToolStripMenuItem_ClientInfo
        '
        Me.ToolStripMenuItem_ClientInfo.Name = "ToolStripMenuItem_ClientInfo"
        Me.ToolStripMenuItem_ClientInfo.Size = New System.Drawing.Size(200, 22)
        Me.ToolStripMenuItem_ClientInfo.Text = "ClientInfo..."
        '
        'ToolStripMenuItem_CalCor
        '
        Me.ToolStripMenuItem_CalCor.Name = "ToolStripMenuItem_CalCor"
        Me.ToolStripMenuItem_CalCor.Size = New System.Drawing.Size(200, 22)
        Me.ToolStripMenuItem_CalCor.Text = "Calibration Correction..."
        '
        'menuitem_LanguageConverter
        '
        Me.menuitem_LanguageConverter.Name = "menuitem_LanguageConverter"
        Me.menuitem_LanguageConverter.Size = New System.Drawing.Size(200, 22)
        Me.menuitem_LanguageConverter.Text = "LanguageConverter..."
        Me.menuitem_LanguageConverter.Visible = False
        '
        'menuitem_eepromwriter
        '
        Me.menuitem_eepromwriter.Name = "menuitem_eepromwriter"
        Me.menuitem_eepromwriter.Size = New System.Drawing.Size(200, 22)
        Me.menuitem_eepromwriter.Text = "EepromWriter..."
        Me.menuitem_eepromwriter.Visible = False
        '
        'MenuItem_Options
        '
        Me.MenuItem_Options.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_Properties})
        Me.MenuItem_Options.Name = "MenuItem_Options"
        Me.MenuItem_Options.Size = New System.Drawing.Size(61, 20)
        Me.MenuItem_Options.Text = "Options"
        '
        'ToolStripMenuItem_Properties
        '
        Me.ToolStripMenuItem_Properties.Name = "ToolStripMenuItem_Properties"
        Me.ToolStripMenuItem_Properties.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem_Properties.Text = "Properties..."
        '
        'MenuItem_Help
        '
        Me.MenuItem_Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_Help, Me.ToolStripMenuItem_About})
        Me.MenuItem_Help.Name = "MenuItem_Help"
        Me.MenuItem_Help.Size = New System.Drawing.Size(44, 20)
        Me.MenuItem_Help.Text = "Help"
        '
        'ToolStripMenuItem_Help
        '
        Me.ToolStripMenuItem_Help.Name = "ToolStripMenuItem_Help"
        Me.ToolStripMenuItem_Help.Size = New System.Drawing.Size(116, 22)
        Me.ToolStripMenuItem_Help.Text = "Help..."
        Me.ToolStripMenuItem_Help.Visible = False
        '
        'ToolStripMenuItem_About
        '
        Me.ToolStripMenuItem_About.Name = "ToolStripMenuItem_About"
        Me.ToolStripMenuItem_About.Size = New System.Drawing.Size(116, 22)
        Me.ToolStripMenuItem_About.Text = "About..."
        '
        'StatusStrip_Bottom
        '
        Me.StatusStrip_Bottom.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Balance, Me.ToolStripStatusLabel_Interface})
        Me.StatusStrip_Bottom.Location = New System.Drawing.Point(0, 429)
        Me.StatusStrip_Bottom.Name = "StatusStrip_Bottom"
        Me.StatusStrip_Bottom.Size = New System.Drawing.Size(626, 22)
        Me.StatusStrip_Bottom.SizingGrip = False
        Me.StatusStrip_Bottom.TabIndex = 3
        Me.StatusStrip_Bottom.Text = "StatusStrip_FrmMain"
        '
        'ToolStripStatusLabel_Status
        '
        Me.ToolStripStatusLabel_Status.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabel_Status.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel_Status.Name = "ToolStripStatusLabel_Status"
        Me.ToolStripStatusLabel_Status.Size = New System.Drawing.Size(341, 17)
        Me.ToolStripStatusLabel_Status.Spring = True
        Me.ToolStripStatusLabel_Status.Text = "Acutal Action Preformed"
        Me.ToolStripStatusLabel_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel_Balance
        '
        Me.ToolStripStatusLabel_Balance.AutoSize = False
        Me.ToolStripStatusLabel_Balance.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabel_Balance.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.ToolStripStatusLabel_Balance.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.ToolStripStatusLabel_Balance.Image = My.Resources.Resources.EP_360
        Me.ToolStripStatusLabel_Balance.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel_Balance.Name = "ToolStripStatusLabel_Balance"
        Me.ToolStripStatusLabel_Balance.Size = New System.Drawing.Size(70, 17)
        Me.ToolStripStatusLabel_Balance.Text = ": XT"
        Me.ToolStripStatusLabel_Balance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel_Balance.ToolTipText = "Current Selected Device"
        '
        'ToolStripStatusLabel_Interface
        '
        Me.ToolStripStatusLabel_Interface.AutoSize = False
        Me.ToolStripStatusLabel_Interface.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabel_Interface.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.ToolStripStatusLabel_Interface.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.ToolStripStatusLabel_Interface.Image = My.Resources.Resources.HD096
        Me.ToolStripStatusLabel_Interface.Name = "ToolStripStatusLabel_Interface"
        Me.ToolStripStatusLabel_Interface.Size = New System.Drawing.Size(200, 17)
        Me.ToolStripStatusLabel_Interface.Text = ": COM1,9600,N,8,1,No Handshake"
        Me.ToolStripStatusLabel_Interface.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel_Interface.ToolTipText = "Current Interface Settings"
        '
        'Balances
        '
        Me.Balances.ImageStream = CType(resources.GetObject("Balances.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Balances.TransparentColor = System.Drawing.Color.Transparent
        Me.Balances.Images.SetKeyName(0, "Balance_360EP.png")
        Me.Balances.Images.SetKeyName(1, "Balance_360ES.png")
        Me.Balances.Images.SetKeyName(2, "Balance_XT.png")
        Me.Balances.Images.SetKeyName(3, "Balance_490.png")
        Me.Balances.Images.SetKeyName(4, "Balance_XB.png")
        '
        'ImageList_File
        '
        Me.ImageList_File.ImageStream = CType(resources.GetObject("ImageList_File.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_File.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_File.Images.SetKeyName(0, "Folder114.ico")
        Me.ImageList_File.Images.SetKeyName(1, "Folder152.ico")
        '
        'GoodBadIcons
        '
        Me.GoodBadIcons.ImageStream = CType(resources.GetObject("GoodBadIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.GoodBadIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.GoodBadIcons.Images.SetKeyName(0, "Sign006.ico")
        Me.GoodBadIcons.Images.SetKeyName(1, "Sign008.ico")
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(106, 22)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 0
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Slieder_BalanceTool
        '
        Me.Slieder_BalanceTool.AutoSize = True
        Me.Slieder_BalanceTool.ChangeOnClick = False
        '
        'Slieder_BalanceTool.collapsablePanel1
        '
        Me.Slieder_BalanceTool.collapsablePanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Slieder_BalanceTool.collapsablePanel1.Location = New System.Drawing.Point(0, 0)
        Me.Slieder_BalanceTool.collapsablePanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Slieder_BalanceTool.collapsablePanel1.Name = "panel_tab1"
        Me.Slieder_BalanceTool.collapsablePanel1.Size = New System.Drawing.Size(113, 290)
        Me.Slieder_BalanceTool.collapsablePanel1.TabIndex = 2
        Me.Slieder_BalanceTool.collapsablePanel1.Visible = False
        '
        'Slieder_BalanceTool.collapsablePanel2
        '
        Me.Slieder_BalanceTool.collapsablePanel2.Controls.Add(Me.SplitContainer_DeviceMain)
        Me.Slieder_BalanceTool.collapsablePanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Slieder_BalanceTool.collapsablePanel2.Location = New System.Drawing.Point(25, 0)
        Me.Slieder_BalanceTool.collapsablePanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Slieder_BalanceTool.collapsablePanel2.Name = "panel_tab2"
        Me.Slieder_BalanceTool.collapsablePanel2.Size = New System.Drawing.Size(1, 332)
        Me.Slieder_BalanceTool.collapsablePanel2.TabIndex = 3
        Me.ToolTip_ControlInformation.SetToolTip(Me.Slieder_BalanceTool.collapsablePanel2, "Setup Section")
        '
        'Slieder_BalanceTool.collapsablePanel3
        '
        Me.Slieder_BalanceTool.collapsablePanel3.AutoScroll = True
        Me.Slieder_BalanceTool.collapsablePanel3.BackColor = System.Drawing.Color.White
        Me.Slieder_BalanceTool.collapsablePanel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Slieder_BalanceTool.collapsablePanel3.Controls.Add(Me.DropDownPanel_Language)
        Me.Slieder_BalanceTool.collapsablePanel3.Controls.Add(Me.Panel_StartDownloadBtn)
        Me.Slieder_BalanceTool.collapsablePanel3.Controls.Add(Me.DropDownPanel_Loadcell)
        Me.Slieder_BalanceTool.collapsablePanel3.Controls.Add(Me.DropDownPanel_DryerUnit)
        Me.Slieder_BalanceTool.collapsablePanel3.Controls.Add(Me.DropDownPanel_Draftshield)
        Me.Slieder_BalanceTool.collapsablePanel3.Controls.Add(Me.DropDownPanel_SlideInModul)
        Me.Slieder_BalanceTool.collapsablePanel3.Controls.Add(Me.DropDownPanel_MainDevice)
        Me.Slieder_BalanceTool.collapsablePanel3.Controls.Add(Me.Panel_File_Header)
        Me.Slieder_BalanceTool.collapsablePanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Slieder_BalanceTool.collapsablePanel3.Location = New System.Drawing.Point(50, 0)
        Me.Slieder_BalanceTool.collapsablePanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Slieder_BalanceTool.collapsablePanel3.Name = "panel_tab3"
        Me.Slieder_BalanceTool.collapsablePanel3.Size = New System.Drawing.Size(551, 332)
        Me.Slieder_BalanceTool.collapsablePanel3.TabIndex = 5
        Me.ToolTip_ControlInformation.SetToolTip(Me.Slieder_BalanceTool.collapsablePanel3, "File chossing Section")
        '
        'Slieder_BalanceTool.collapsablePanel4
        '
        Me.Slieder_BalanceTool.collapsablePanel4.BackColor = System.Drawing.Color.White
        Me.Slieder_BalanceTool.collapsablePanel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Slieder_BalanceTool.collapsablePanel4.Controls.Add(Me.Panel2)
        Me.Slieder_BalanceTool.collapsablePanel4.Controls.Add(Me.Label_DownloadTitle)
        Me.Slieder_BalanceTool.collapsablePanel4.Controls.Add(Me.FlowLayoutPanel1)
        Me.Slieder_BalanceTool.collapsablePanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Slieder_BalanceTool.collapsablePanel4.Location = New System.Drawing.Point(626, 0)
        Me.Slieder_BalanceTool.collapsablePanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Slieder_BalanceTool.collapsablePanel4.Name = "panel_tab4"
        Me.Slieder_BalanceTool.collapsablePanel4.Size = New System.Drawing.Size(1, 332)
        Me.Slieder_BalanceTool.collapsablePanel4.TabIndex = 7
        Me.ToolTip_ControlInformation.SetToolTip(Me.Slieder_BalanceTool.collapsablePanel4, "Download Section")
        Me.Slieder_BalanceTool.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Slieder_BalanceTool.faderSpeed = 0.2R
        Me.Slieder_BalanceTool.Location = New System.Drawing.Point(0, 0)
        Me.Slieder_BalanceTool.Margin = New System.Windows.Forms.Padding(0)
        Me.Slieder_BalanceTool.Name = "Slieder_BalanceTool"
        Me.Slieder_BalanceTool.Size = New System.Drawing.Size(626, 332)
        Me.Slieder_BalanceTool.TabIndex = 0
        '
        'SplitContainer_DeviceMain
        '
        Me.SplitContainer_DeviceMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer_DeviceMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer_DeviceMain.IsSplitterFixed = True
        Me.SplitContainer_DeviceMain.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer_DeviceMain.Name = "SplitContainer_DeviceMain"
        '
        'SplitContainer_DeviceMain.Panel1
        '
        Me.SplitContainer_DeviceMain.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer_DeviceMain.Panel1.Controls.Add(Me.CheckBox_Interface_AutoSettings)
        Me.SplitContainer_DeviceMain.Panel1.Controls.Add(Me.LinkLabel_SetInterfaceDefault)
        Me.SplitContainer_DeviceMain.Panel1.Controls.Add(Me.Button_Change)
        Me.SplitContainer_DeviceMain.Panel1.Controls.Add(Me.GroupBox_Device_Handshake)
        Me.SplitContainer_DeviceMain.Panel1.Controls.Add(Me.GroupBox_Device_Mode)
        Me.SplitContainer_DeviceMain.Panel1.Controls.Add(Me.GroupBox_Device_Baudrate)
        Me.SplitContainer_DeviceMain.Panel1.Controls.Add(Me.GroupBox_Device_Port)
        Me.SplitContainer_DeviceMain.Panel1.Controls.Add(Me.Label_Device_Interface)
        '
        'SplitContainer_DeviceMain.Panel2
        '
        Me.SplitContainer_DeviceMain.Panel2.BackColor = System.Drawing.Color.White
        Me.SplitContainer_DeviceMain.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer_DeviceMain.Panel2.Controls.Add(Me.GroupBox_SelectDevice)
        Me.SplitContainer_DeviceMain.Panel2.Controls.Add(Me.Label_Device_Title)
        Me.SplitContainer_DeviceMain.Size = New System.Drawing.Size(546, 324)
        Me.SplitContainer_DeviceMain.SplitterDistance = 135
        Me.SplitContainer_DeviceMain.SplitterWidth = 1
        Me.SplitContainer_DeviceMain.TabIndex = 23
        '
        'CheckBox_Interface_AutoSettings
        '
        Me.CheckBox_Interface_AutoSettings.AutoSize = True
        Me.CheckBox_Interface_AutoSettings.Location = New System.Drawing.Point(21, 206)
        Me.CheckBox_Interface_AutoSettings.Name = "CheckBox_Interface_AutoSettings"
        Me.CheckBox_Interface_AutoSettings.Size = New System.Drawing.Size(89, 17)
        Me.CheckBox_Interface_AutoSettings.TabIndex = 6
        Me.CheckBox_Interface_AutoSettings.Text = "Auto Settings"
        Me.ToolTip_ControlInformation.SetToolTip(Me.CheckBox_Interface_AutoSettings, "If checked, Interface Settings will be set automatically")
        Me.CheckBox_Interface_AutoSettings.UseVisualStyleBackColor = True
        '
        'LinkLabel_SetInterfaceDefault
        '
        Me.LinkLabel_SetInterfaceDefault.AutoEllipsis = True
        Me.LinkLabel_SetInterfaceDefault.Location = New System.Drawing.Point(7, 274)
        Me.LinkLabel_SetInterfaceDefault.Name = "LinkLabel_SetInterfaceDefault"
        Me.LinkLabel_SetInterfaceDefault.Size = New System.Drawing.Size(122, 46)
        Me.LinkLabel_SetInterfaceDefault.TabIndex = 28
        Me.LinkLabel_SetInterfaceDefault.TabStop = True
        Me.LinkLabel_SetInterfaceDefault.Text = "Set interface to factory setting from selected Balance."
        Me.LinkLabel_SetInterfaceDefault.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button_Change
        '
        Me.Button_Change.ImageIndex = 8
        Me.Button_Change.ImageList = Me.ImageList_General
        Me.Button_Change.Location = New System.Drawing.Point(43, 226)
        Me.Button_Change.Name = "Button_Change"
        Me.Button_Change.Size = New System.Drawing.Size(45, 45)
        Me.Button_Change.TabIndex = 7
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_Change, "Open Interface Settings Dialog")
        Me.Button_Change.UseVisualStyleBackColor = True
        '
        'ImageList_General
        '
        Me.ImageList_General.ImageStream = CType(resources.GetObject("ImageList_General.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_General.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_General.Images.SetKeyName(0, "CP051.ico")
        Me.ImageList_General.Images.SetKeyName(1, "otheroptions.ico")
        Me.ImageList_General.Images.SetKeyName(2, "Window033.ico")
        Me.ImageList_General.Images.SetKeyName(3, "Window034.ico")
        Me.ImageList_General.Images.SetKeyName(4, "Window044.ico")
        Me.ImageList_General.Images.SetKeyName(5, "process.ico")
        Me.ImageList_General.Images.SetKeyName(6, "Search-icon-big.png")
        Me.ImageList_General.Images.SetKeyName(7, "settings.ico")
        Me.ImageList_General.Images.SetKeyName(8, "Utilities.ico")
        '
        'GroupBox_Device_Handshake
        '
        Me.GroupBox_Device_Handshake.Controls.Add(Me.Label_Device_Handshake)
        Me.GroupBox_Device_Handshake.Location = New System.Drawing.Point(4, 161)
        Me.GroupBox_Device_Handshake.Name = "GroupBox_Device_Handshake"
        Me.GroupBox_Device_Handshake.Size = New System.Drawing.Size(122, 39)
        Me.GroupBox_Device_Handshake.TabIndex = 5
        Me.GroupBox_Device_Handshake.TabStop = False
        Me.GroupBox_Device_Handshake.Text = "Handshake"
        '
        'Label_Device_Handshake
        '
        Me.Label_Device_Handshake.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Device_Handshake.Location = New System.Drawing.Point(3, 16)
        Me.Label_Device_Handshake.Name = "Label_Device_Handshake"
        Me.Label_Device_Handshake.Size = New System.Drawing.Size(116, 20)
        Me.Label_Device_Handshake.TabIndex = 0
        Me.Label_Device_Handshake.Text = "None"
        Me.Label_Device_Handshake.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip_ControlInformation.SetToolTip(Me.Label_Device_Handshake, "Interface Handshake Settings")
        '
        'GroupBox_Device_Mode
        '
        Me.GroupBox_Device_Mode.Controls.Add(Me.Label_Device_Mode)
        Me.GroupBox_Device_Mode.Location = New System.Drawing.Point(4, 116)
        Me.GroupBox_Device_Mode.Name = "GroupBox_Device_Mode"
        Me.GroupBox_Device_Mode.Size = New System.Drawing.Size(122, 39)
        Me.GroupBox_Device_Mode.TabIndex = 4
        Me.GroupBox_Device_Mode.TabStop = False
        Me.GroupBox_Device_Mode.Text = "Mode"
        '
        'Label_Device_Mode
        '
        Me.Label_Device_Mode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Device_Mode.Location = New System.Drawing.Point(3, 16)
        Me.Label_Device_Mode.Name = "Label_Device_Mode"
        Me.Label_Device_Mode.Size = New System.Drawing.Size(116, 20)
        Me.Label_Device_Mode.TabIndex = 0
        Me.Label_Device_Mode.Text = "8 none 1"
        Me.Label_Device_Mode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip_ControlInformation.SetToolTip(Me.Label_Device_Mode, "Interface Settings")
        '
        'GroupBox_Device_Baudrate
        '
        Me.GroupBox_Device_Baudrate.Controls.Add(Me.Label_Device_Baudrate)
        Me.GroupBox_Device_Baudrate.Location = New System.Drawing.Point(4, 71)
        Me.GroupBox_Device_Baudrate.Name = "GroupBox_Device_Baudrate"
        Me.GroupBox_Device_Baudrate.Size = New System.Drawing.Size(122, 39)
        Me.GroupBox_Device_Baudrate.TabIndex = 3
        Me.GroupBox_Device_Baudrate.TabStop = False
        Me.GroupBox_Device_Baudrate.Text = "Baudrate"
        '
        'Label_Device_Baudrate
        '
        Me.Label_Device_Baudrate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Device_Baudrate.Location = New System.Drawing.Point(3, 16)
        Me.Label_Device_Baudrate.Name = "Label_Device_Baudrate"
        Me.Label_Device_Baudrate.Size = New System.Drawing.Size(116, 20)
        Me.Label_Device_Baudrate.TabIndex = 0
        Me.Label_Device_Baudrate.Text = "9600"
        Me.Label_Device_Baudrate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip_ControlInformation.SetToolTip(Me.Label_Device_Baudrate, "Interface Baudrate")
        '
        'GroupBox_Device_Port
        '
        Me.GroupBox_Device_Port.Controls.Add(Me.Label_Device_Port)
        Me.GroupBox_Device_Port.Location = New System.Drawing.Point(4, 26)
        Me.GroupBox_Device_Port.Name = "GroupBox_Device_Port"
        Me.GroupBox_Device_Port.Size = New System.Drawing.Size(122, 39)
        Me.GroupBox_Device_Port.TabIndex = 2
        Me.GroupBox_Device_Port.TabStop = False
        Me.GroupBox_Device_Port.Text = "Port"
        '
        'Label_Device_Port
        '
        Me.Label_Device_Port.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Device_Port.Location = New System.Drawing.Point(3, 16)
        Me.Label_Device_Port.Name = "Label_Device_Port"
        Me.Label_Device_Port.Size = New System.Drawing.Size(116, 20)
        Me.Label_Device_Port.TabIndex = 0
        Me.Label_Device_Port.Text = "COM1"
        Me.Label_Device_Port.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip_ControlInformation.SetToolTip(Me.Label_Device_Port, "Interface Portname")
        '
        'Label_Device_Interface
        '
        Me.Label_Device_Interface.AutoSize = True
        Me.Label_Device_Interface.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Device_Interface.Location = New System.Drawing.Point(31, 11)
        Me.Label_Device_Interface.Name = "Label_Device_Interface"
        Me.Label_Device_Interface.Size = New System.Drawing.Size(68, 16)
        Me.Label_Device_Interface.TabIndex = 1
        Me.Label_Device_Interface.Text = "Interface"
        Me.Label_Device_Interface.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button_Device_Next)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 270)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(406, 50)
        Me.Panel1.TabIndex = 23
        '
        'Button_Device_Next
        '
        Me.Button_Device_Next.ImageIndex = 0
        Me.Button_Device_Next.ImageList = Me.ImageList_NextPrev
        Me.Button_Device_Next.Location = New System.Drawing.Point(351, 3)
        Me.Button_Device_Next.Name = "Button_Device_Next"
        Me.Button_Device_Next.Size = New System.Drawing.Size(45, 45)
        Me.Button_Device_Next.TabIndex = 10
        Me.Button_Device_Next.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_Device_Next, "Switch to next Tab")
        Me.Button_Device_Next.UseVisualStyleBackColor = True
        '
        'ImageList_NextPrev
        '
        Me.ImageList_NextPrev.ImageStream = CType(resources.GetObject("ImageList_NextPrev.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_NextPrev.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_NextPrev.Images.SetKeyName(0, "Next.png")
        Me.ImageList_NextPrev.Images.SetKeyName(1, "Previous.png")
        '
        'GroupBox_SelectDevice
        '
        Me.GroupBox_SelectDevice.Controls.Add(Me.Label_SelectDevice_NoBalance)
        Me.GroupBox_SelectDevice.Controls.Add(Me.ListBox_DeviceList)
        Me.GroupBox_SelectDevice.Controls.Add(Me.Button_AutoFindDevice)
        Me.GroupBox_SelectDevice.Controls.Add(Me.PictureBox_DevicePreview)
        Me.GroupBox_SelectDevice.Location = New System.Drawing.Point(9, 36)
        Me.GroupBox_SelectDevice.Name = "GroupBox_SelectDevice"
        Me.GroupBox_SelectDevice.Size = New System.Drawing.Size(389, 209)
        Me.GroupBox_SelectDevice.TabIndex = 3
        Me.GroupBox_SelectDevice.TabStop = False
        Me.GroupBox_SelectDevice.Text = "Select Device"
        '
        'Label_SelectDevice_NoBalance
        '
        Me.Label_SelectDevice_NoBalance.AutoSize = True
        Me.Label_SelectDevice_NoBalance.Location = New System.Drawing.Point(229, 87)
        Me.Label_SelectDevice_NoBalance.Name = "Label_SelectDevice_NoBalance"
        Me.Label_SelectDevice_NoBalance.Size = New System.Drawing.Size(105, 13)
        Me.Label_SelectDevice_NoBalance.TabIndex = 4
        Me.Label_SelectDevice_NoBalance.Text = "No balance selected"
        '
        'ListBox_DeviceList
        '
        Me.ListBox_DeviceList.FormattingEnabled = True
        Me.ListBox_DeviceList.Location = New System.Drawing.Point(21, 19)
        Me.ListBox_DeviceList.Name = "ListBox_DeviceList"
        Me.ListBox_DeviceList.Size = New System.Drawing.Size(120, 134)
        Me.ListBox_DeviceList.TabIndex = 8
        Me.ToolTip_ControlInformation.SetToolTip(Me.ListBox_DeviceList, "List of Devices")
        '
        'Button_AutoFindDevice
        '
        Me.Button_AutoFindDevice.ImageIndex = 6
        Me.Button_AutoFindDevice.ImageList = Me.ImageList_General
        Me.Button_AutoFindDevice.Location = New System.Drawing.Point(57, 158)
        Me.Button_AutoFindDevice.Name = "Button_AutoFindDevice"
        Me.Button_AutoFindDevice.Size = New System.Drawing.Size(45, 45)
        Me.Button_AutoFindDevice.TabIndex = 9
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_AutoFindDevice, "Find connected Balance automatically")
        Me.Button_AutoFindDevice.UseVisualStyleBackColor = True
        '
        'PictureBox_DevicePreview
        '
        Me.PictureBox_DevicePreview.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox_DevicePreview.Location = New System.Drawing.Point(176, 19)
        Me.PictureBox_DevicePreview.Name = "PictureBox_DevicePreview"
        Me.PictureBox_DevicePreview.Size = New System.Drawing.Size(200, 145)
        Me.PictureBox_DevicePreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox_DevicePreview.TabIndex = 1
        Me.PictureBox_DevicePreview.TabStop = False
        Me.ToolTip_ControlInformation.SetToolTip(Me.PictureBox_DevicePreview, "Preview of the selected Device")
        '
        'Label_Device_Title
        '
        Me.Label_Device_Title.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label_Device_Title.AutoSize = True
        Me.Label_Device_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Device_Title.Location = New System.Drawing.Point(170, 13)
        Me.Label_Device_Title.Name = "Label_Device_Title"
        Me.Label_Device_Title.Size = New System.Drawing.Size(126, 16)
        Me.Label_Device_Title.TabIndex = 22
        Me.Label_Device_Title.Text = "Choose Device..."
        Me.Label_Device_Title.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DropDownPanel_Language
        '
        Me.DropDownPanel_Language.AutoSize = True
        Me.DropDownPanel_Language.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DropDownPanel_Language.Checked = My.MySettings.Default.DropDown_Language_Checked
        Me.DropDownPanel_Language.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DropDown_Language_Checked", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DropDownPanel_Language.Dock = System.Windows.Forms.DockStyle.Top
        '
        'DropDownPanel_Language.DropDownPanel
        '
        Me.DropDownPanel_Language.DropDownPanel.AllowDrop = True
        Me.DropDownPanel_Language.DropDownPanel.AutoSize = True
        Me.DropDownPanel_Language.DropDownPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DropDownPanel_Language.DropDownPanel.Controls.Add(Me.GroupBox_NewLanguage)
        Me.DropDownPanel_Language.DropDownPanel.Controls.Add(Me.GroupBox_StoredLanguage)
        Me.DropDownPanel_Language.DropDownPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DropDownPanel_Language.DropDownPanel.Location = New System.Drawing.Point(0, 25)
        Me.DropDownPanel_Language.DropDownPanel.Name = "Panel_Content"
        Me.DropDownPanel_Language.DropDownPanel.Size = New System.Drawing.Size(530, 177)
        Me.DropDownPanel_Language.DropDownPanel.TabIndex = 4
        Me.DropDownPanel_Language.Location = New System.Drawing.Point(0, 169)
        Me.DropDownPanel_Language.Name = "DropDownPanel_Language"
        Me.DropDownPanel_Language.Size = New System.Drawing.Size(547, 25)
        Me.DropDownPanel_Language.TabIndex = 5
        Me.DropDownPanel_Language.Title = "Update Languages"
        Me.ToolTip_ControlInformation.SetToolTip(Me.DropDownPanel_Language, "Select File to download")
        Me.DropDownPanel_Language.TopBackgroundColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(227, Byte), Integer))
        '
        'GroupBox_NewLanguage
        '
        Me.GroupBox_NewLanguage.Controls.Add(Me.CheckBox_LanguageClearAll)
        Me.GroupBox_NewLanguage.Controls.Add(Me.DataGridView_SelectLanguage)
        Me.GroupBox_NewLanguage.Controls.Add(Me.Button_Language_OpenLocal)
        Me.GroupBox_NewLanguage.Location = New System.Drawing.Point(7, 72)
        Me.GroupBox_NewLanguage.Name = "GroupBox_NewLanguage"
        Me.GroupBox_NewLanguage.Size = New System.Drawing.Size(507, 98)
        Me.GroupBox_NewLanguage.TabIndex = 1
        Me.GroupBox_NewLanguage.TabStop = False
        Me.GroupBox_NewLanguage.Text = "New Language Configuration"
        '
        'CheckBox_LanguageClearAll
        '
        Me.CheckBox_LanguageClearAll.AutoSize = True
        Me.CheckBox_LanguageClearAll.Location = New System.Drawing.Point(33, 77)
        Me.CheckBox_LanguageClearAll.Name = "CheckBox_LanguageClearAll"
        Me.CheckBox_LanguageClearAll.Size = New System.Drawing.Size(120, 17)
        Me.CheckBox_LanguageClearAll.TabIndex = 5
        Me.CheckBox_LanguageClearAll.Text = "Clear All Languages"
        Me.CheckBox_LanguageClearAll.UseVisualStyleBackColor = True
        '
        'DataGridView_SelectLanguage
        '
        Me.DataGridView_SelectLanguage.AllowUserToAddRows = False
        Me.DataGridView_SelectLanguage.AllowUserToDeleteRows = False
        Me.DataGridView_SelectLanguage.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView_SelectLanguage.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_SelectLanguage.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridView_SelectLanguage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_SelectLanguage.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5})
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_SelectLanguage.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridView_SelectLanguage.Location = New System.Drawing.Point(115, 15)
        Me.DataGridView_SelectLanguage.MultiSelect = False
        Me.DataGridView_SelectLanguage.Name = "DataGridView_SelectLanguage"
        Me.DataGridView_SelectLanguage.RowHeadersVisible = False
        Me.DataGridView_SelectLanguage.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView_SelectLanguage.Size = New System.Drawing.Size(389, 58)
        Me.DataGridView_SelectLanguage.TabIndex = 4
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.DataGridViewTextBoxColumn1.HeaderText = "Place 1"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn1.ToolTipText = "Language Stored on Place 1 in Balance"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.HeaderText = "Place 2"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.ToolTipText = "Language Stored on Place 2 in Balance"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.HeaderText = "Place 3"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.ToolTipText = "Language Stored on Place 3 in Balance"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn4.HeaderText = "Place 4"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn4.ToolTipText = "Language Stored on Place 4 in Balance"
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn5.HeaderText = "Place 5"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn5.ToolTipText = "Language Stored on Place 5 in Balance"
        '
        'Button_Language_OpenLocal
        '
        Me.Button_Language_OpenLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Language_OpenLocal.ImageIndex = 0
        Me.Button_Language_OpenLocal.ImageList = Me.ImageList_File
        Me.Button_Language_OpenLocal.Location = New System.Drawing.Point(33, 23)
        Me.Button_Language_OpenLocal.Margin = New System.Windows.Forms.Padding(15, 3, 15, 3)
        Me.Button_Language_OpenLocal.Name = "Button_Language_OpenLocal"
        Me.Button_Language_OpenLocal.Size = New System.Drawing.Size(45, 45)
        Me.Button_Language_OpenLocal.TabIndex = 2
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_Language_OpenLocal, "Open File")
        Me.Button_Language_OpenLocal.UseVisualStyleBackColor = True
        '
        'GroupBox_StoredLanguage
        '
        Me.GroupBox_StoredLanguage.Controls.Add(Me.Button_Language_Refresh)
        Me.GroupBox_StoredLanguage.Controls.Add(Me.DataGridView_StoredLanguage)
        Me.GroupBox_StoredLanguage.Location = New System.Drawing.Point(8, 7)
        Me.GroupBox_StoredLanguage.Name = "GroupBox_StoredLanguage"
        Me.GroupBox_StoredLanguage.Size = New System.Drawing.Size(508, 59)
        Me.GroupBox_StoredLanguage.TabIndex = 0
        Me.GroupBox_StoredLanguage.TabStop = False
        Me.GroupBox_StoredLanguage.Text = "Current Language Configuration"
        '
        'Button_Language_Refresh
        '
        Me.Button_Language_Refresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Language_Refresh.Image = My.Resources.Resources.Refresh
        Me.Button_Language_Refresh.Location = New System.Drawing.Point(18, 17)
        Me.Button_Language_Refresh.Margin = New System.Windows.Forms.Padding(15, 3, 15, 3)
        Me.Button_Language_Refresh.Name = "Button_Language_Refresh"
        Me.Button_Language_Refresh.Size = New System.Drawing.Size(31, 34)
        Me.Button_Language_Refresh.TabIndex = 3
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_Language_Refresh, "Open File")
        Me.Button_Language_Refresh.UseVisualStyleBackColor = True
        '
        'DataGridView_StoredLanguage
        '
        Me.DataGridView_StoredLanguage.AllowUserToAddRows = False
        Me.DataGridView_StoredLanguage.AllowUserToDeleteRows = False
        Me.DataGridView_StoredLanguage.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView_StoredLanguage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView_StoredLanguage.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_StoredLanguage.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridView_StoredLanguage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_StoredLanguage.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.place_1, Me.place_2, Me.place_3, Me.place_4, Me.place_5})
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_StoredLanguage.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridView_StoredLanguage.Enabled = False
        Me.DataGridView_StoredLanguage.EnableHeadersVisualStyles = False
        Me.DataGridView_StoredLanguage.Location = New System.Drawing.Point(67, 16)
        Me.DataGridView_StoredLanguage.Name = "DataGridView_StoredLanguage"
        Me.DataGridView_StoredLanguage.ReadOnly = True
        Me.DataGridView_StoredLanguage.RowHeadersVisible = False
        Me.DataGridView_StoredLanguage.Size = New System.Drawing.Size(438, 40)
        Me.DataGridView_StoredLanguage.TabIndex = 0
        '
        'place_1
        '
        Me.place_1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.place_1.HeaderText = "Place 1"
        Me.place_1.Name = "place_1"
        Me.place_1.ReadOnly = True
        Me.place_1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.place_1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.place_1.ToolTipText = "Language Stored on Place 1 in Balance"
        '
        'place_2
        '
        Me.place_2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.place_2.HeaderText = "Place 2"
        Me.place_2.Name = "place_2"
        Me.place_2.ReadOnly = True
        Me.place_2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.place_2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.place_2.ToolTipText = "Language Stored on Place 2 in Balance"
        '
        'place_3
        '
        Me.place_3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.place_3.HeaderText = "Place 3"
        Me.place_3.Name = "place_3"
        Me.place_3.ReadOnly = True
        Me.place_3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.place_3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.place_3.ToolTipText = "Language Stored on Place 3 in Balance"
        '
        'place_4
        '
        Me.place_4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.place_4.HeaderText = "Place 4"
        Me.place_4.Name = "place_4"
        Me.place_4.ReadOnly = True
        Me.place_4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.place_4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.place_4.ToolTipText = "Language Stored on Place 4 in Balance"
        '
        'place_5
        '
        Me.place_5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.place_5.HeaderText = "Place 5"
        Me.place_5.Name = "place_5"
        Me.place_5.ReadOnly = True
        Me.place_5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.place_5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.place_5.ToolTipText = "Language Stored on Place 5 in Balance"
        '
        'Panel_StartDownloadBtn
        '
        Me.Panel_StartDownloadBtn.Controls.Add(Me.Button_SelectFilePrev)
        Me.Panel_StartDownloadBtn.Controls.Add(Me.Button_SelectFileNext)
        Me.Panel_StartDownloadBtn.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_StartDownloadBtn.Location = New System.Drawing.Point(0, 273)
        Me.Panel_StartDownloadBtn.Name = "Panel_StartDownloadBtn"
        Me.Panel_StartDownloadBtn.Size = New System.Drawing.Size(547, 55)
        Me.Panel_StartDownloadBtn.TabIndex = 2
        '
        'Button_SelectFilePrev
        '
        Me.Button_SelectFilePrev.ImageIndex = 1
        Me.Button_SelectFilePrev.ImageList = Me.ImageList_NextPrev
        Me.Button_SelectFilePrev.Location = New System.Drawing.Point(29, 7)
        Me.Button_SelectFilePrev.Name = "Button_SelectFilePrev"
        Me.Button_SelectFilePrev.Size = New System.Drawing.Size(45, 45)
        Me.Button_SelectFilePrev.TabIndex = 7
        Me.Button_SelectFilePrev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_SelectFilePrev, "Switch to previous Tab")
        Me.Button_SelectFilePrev.UseVisualStyleBackColor = True
        '
        'Button_SelectFileNext
        '
        Me.Button_SelectFileNext.ImageIndex = 0
        Me.Button_SelectFileNext.ImageList = Me.ImageList_NextPrev
        Me.Button_SelectFileNext.Location = New System.Drawing.Point(469, 7)
        Me.Button_SelectFileNext.Name = "Button_SelectFileNext"
        Me.Button_SelectFileNext.Size = New System.Drawing.Size(45, 45)
        Me.Button_SelectFileNext.TabIndex = 6
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_SelectFileNext, "Switch to next Tab")
        Me.Button_SelectFileNext.UseVisualStyleBackColor = True
        '
        'DropDownPanel_Loadcell
        '
        Me.DropDownPanel_Loadcell.AutoSize = True
        Me.DropDownPanel_Loadcell.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DropDownPanel_Loadcell.Checked = My.MySettings.Default.DropDown_Loadcell_Checked
        Me.DropDownPanel_Loadcell.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DropDown_Loadcell_Checked", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DropDownPanel_Loadcell.Dock = System.Windows.Forms.DockStyle.Top
        '
        'DropDownPanel_Loadcell.DropDownPanel
        '
        Me.DropDownPanel_Loadcell.DropDownPanel.AllowDrop = True
        Me.DropDownPanel_Loadcell.DropDownPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DropDownPanel_Loadcell.DropDownPanel.Controls.Add(Me.Button_LoadcellLoc)
        Me.DropDownPanel_Loadcell.DropDownPanel.Controls.Add(Me.Label_Loadcell_NoFile)
        Me.DropDownPanel_Loadcell.DropDownPanel.Controls.Add(Me.CheckBox_LoadcellWeb)
        Me.DropDownPanel_Loadcell.DropDownPanel.Controls.Add(Me.Panel_Loadcell_FileInfo)
        Me.DropDownPanel_Loadcell.DropDownPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DropDownPanel_Loadcell.DropDownPanel.Location = New System.Drawing.Point(0, 25)
        Me.DropDownPanel_Loadcell.DropDownPanel.Name = "Panel_Content"
        Me.DropDownPanel_Loadcell.DropDownPanel.Size = New System.Drawing.Size(530, 75)
        Me.DropDownPanel_Loadcell.DropDownPanel.TabIndex = 4
        Me.DropDownPanel_Loadcell.Location = New System.Drawing.Point(0, 144)
        Me.DropDownPanel_Loadcell.Name = "DropDownPanel_Loadcell"
        Me.DropDownPanel_Loadcell.Size = New System.Drawing.Size(547, 25)
        Me.DropDownPanel_Loadcell.TabIndex = 4
        Me.DropDownPanel_Loadcell.Title = "Update Loadcell"
        Me.DropDownPanel_Loadcell.TopBackgroundColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(227, Byte), Integer))
        '
        'Button_LoadcellLoc
        '
        Me.Button_LoadcellLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_LoadcellLoc.ImageIndex = 0
        Me.Button_LoadcellLoc.ImageList = Me.ImageList_File
        Me.Button_LoadcellLoc.Location = New System.Drawing.Point(37, 13)
        Me.Button_LoadcellLoc.Margin = New System.Windows.Forms.Padding(15, 3, 15, 3)
        Me.Button_LoadcellLoc.Name = "Button_LoadcellLoc"
        Me.Button_LoadcellLoc.Size = New System.Drawing.Size(45, 45)
        Me.Button_LoadcellLoc.TabIndex = 11
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_LoadcellLoc, "Open File")
        Me.Button_LoadcellLoc.UseVisualStyleBackColor = True
        '
        'Label_Loadcell_NoFile
        '
        Me.Label_Loadcell_NoFile.AutoSize = True
        Me.Label_Loadcell_NoFile.Location = New System.Drawing.Point(242, 29)
        Me.Label_Loadcell_NoFile.Name = "Label_Loadcell_NoFile"
        Me.Label_Loadcell_NoFile.Size = New System.Drawing.Size(40, 13)
        Me.Label_Loadcell_NoFile.TabIndex = 14
        Me.Label_Loadcell_NoFile.Text = "No File"
        '
        'CheckBox_LoadcellWeb
        '
        Me.CheckBox_LoadcellWeb.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_LoadcellWeb.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox_LoadcellWeb.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CheckBox_LoadcellWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_LoadcellWeb.ImageIndex = 1
        Me.CheckBox_LoadcellWeb.ImageList = Me.ImageList_File
        Me.CheckBox_LoadcellWeb.Location = New System.Drawing.Point(94, 13)
        Me.CheckBox_LoadcellWeb.Margin = New System.Windows.Forms.Padding(15, 3, 15, 3)
        Me.CheckBox_LoadcellWeb.Name = "CheckBox_LoadcellWeb"
        Me.CheckBox_LoadcellWeb.Size = New System.Drawing.Size(45, 45)
        Me.CheckBox_LoadcellWeb.TabIndex = 12
        Me.ToolTip_ControlInformation.SetToolTip(Me.CheckBox_LoadcellWeb, "Download from Internet")
        Me.CheckBox_LoadcellWeb.UseVisualStyleBackColor = False
        Me.CheckBox_LoadcellWeb.Visible = False
        '
        'Panel_Loadcell_FileInfo
        '
        Me.Panel_Loadcell_FileInfo.Controls.Add(Me.Label_Loadcell_Loc)
        Me.Panel_Loadcell_FileInfo.Controls.Add(Me.Label_Loadcell_Size)
        Me.Panel_Loadcell_FileInfo.Controls.Add(Me.Label_Loadcell_Name)
        Me.Panel_Loadcell_FileInfo.Controls.Add(Me.Label_Loadcell_FileLoc)
        Me.Panel_Loadcell_FileInfo.Controls.Add(Me.Label_Loadcell_FileSize)
        Me.Panel_Loadcell_FileInfo.Controls.Add(Me.Label_Loadcell_FileName)
        Me.Panel_Loadcell_FileInfo.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel_Loadcell_FileInfo.Location = New System.Drawing.Point(159, 0)
        Me.Panel_Loadcell_FileInfo.Name = "Panel_Loadcell_FileInfo"
        Me.Panel_Loadcell_FileInfo.Size = New System.Drawing.Size(367, 71)
        Me.Panel_Loadcell_FileInfo.TabIndex = 13
        '
        'Label_Loadcell_Loc
        '
        Me.Label_Loadcell_Loc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Loadcell_Loc.AutoEllipsis = True
        Me.Label_Loadcell_Loc.Location = New System.Drawing.Point(131, 44)
        Me.Label_Loadcell_Loc.Name = "Label_Loadcell_Loc"
        Me.Label_Loadcell_Loc.Size = New System.Drawing.Size(233, 13)
        Me.Label_Loadcell_Loc.TabIndex = 7
        Me.Label_Loadcell_Loc.Text = "-"
        '
        'Label_Loadcell_Size
        '
        Me.Label_Loadcell_Size.AutoSize = True
        Me.Label_Loadcell_Size.Location = New System.Drawing.Point(131, 26)
        Me.Label_Loadcell_Size.Name = "Label_Loadcell_Size"
        Me.Label_Loadcell_Size.Size = New System.Drawing.Size(10, 13)
        Me.Label_Loadcell_Size.TabIndex = 6
        Me.Label_Loadcell_Size.Text = "-"
        '
        'Label_Loadcell_Name
        '
        Me.Label_Loadcell_Name.AutoSize = True
        Me.Label_Loadcell_Name.Location = New System.Drawing.Point(131, 7)
        Me.Label_Loadcell_Name.Name = "Label_Loadcell_Name"
        Me.Label_Loadcell_Name.Size = New System.Drawing.Size(10, 13)
        Me.Label_Loadcell_Name.TabIndex = 5
        Me.Label_Loadcell_Name.Text = "-"
        '
        'Label_Loadcell_FileLoc
        '
        Me.Label_Loadcell_FileLoc.AutoSize = True
        Me.Label_Loadcell_FileLoc.Location = New System.Drawing.Point(15, 44)
        Me.Label_Loadcell_FileLoc.Name = "Label_Loadcell_FileLoc"
        Me.Label_Loadcell_FileLoc.Size = New System.Drawing.Size(70, 13)
        Me.Label_Loadcell_FileLoc.TabIndex = 4
        Me.Label_Loadcell_FileLoc.Text = "File Location:"
        '
        'Label_Loadcell_FileSize
        '
        Me.Label_Loadcell_FileSize.AutoSize = True
        Me.Label_Loadcell_FileSize.Location = New System.Drawing.Point(15, 26)
        Me.Label_Loadcell_FileSize.Name = "Label_Loadcell_FileSize"
        Me.Label_Loadcell_FileSize.Size = New System.Drawing.Size(49, 13)
        Me.Label_Loadcell_FileSize.TabIndex = 3
        Me.Label_Loadcell_FileSize.Text = "File Size:"
        '
        'Label_Loadcell_FileName
        '
        Me.Label_Loadcell_FileName.AutoSize = True
        Me.Label_Loadcell_FileName.Location = New System.Drawing.Point(15, 7)
        Me.Label_Loadcell_FileName.Name = "Label_Loadcell_FileName"
        Me.Label_Loadcell_FileName.Size = New System.Drawing.Size(57, 13)
        Me.Label_Loadcell_FileName.TabIndex = 2
        Me.Label_Loadcell_FileName.Text = "File Name:"
        '
        'DropDownPanel_DryerUnit
        '
        Me.DropDownPanel_DryerUnit.AutoSize = True
        Me.DropDownPanel_DryerUnit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DropDownPanel_DryerUnit.Checked = My.MySettings.Default.DropDown_HeatingUnit_Checked
        Me.DropDownPanel_DryerUnit.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DropDown_HeatingUnit_Checked", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DropDownPanel_DryerUnit.Dock = System.Windows.Forms.DockStyle.Top
        '
        'DropDownPanel_DryerUnit.DropDownPanel
        '
        Me.DropDownPanel_DryerUnit.DropDownPanel.AllowDrop = True
        Me.DropDownPanel_DryerUnit.DropDownPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DropDownPanel_DryerUnit.DropDownPanel.Controls.Add(Me.Button_DryerUnitLocal)
        Me.DropDownPanel_DryerUnit.DropDownPanel.Controls.Add(Me.Label_DryerUnit_NoFile)
        Me.DropDownPanel_DryerUnit.DropDownPanel.Controls.Add(Me.CheckBox_DryerUnitWeb)
        Me.DropDownPanel_DryerUnit.DropDownPanel.Controls.Add(Me.Panel_DryerUnit_FileInfo)
        Me.DropDownPanel_DryerUnit.DropDownPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DropDownPanel_DryerUnit.DropDownPanel.Location = New System.Drawing.Point(0, 25)
        Me.DropDownPanel_DryerUnit.DropDownPanel.Name = "Panel_Content"
        Me.DropDownPanel_DryerUnit.DropDownPanel.Size = New System.Drawing.Size(530, 75)
        Me.DropDownPanel_DryerUnit.DropDownPanel.TabIndex = 4
        Me.DropDownPanel_DryerUnit.Location = New System.Drawing.Point(0, 119)
        Me.DropDownPanel_DryerUnit.Name = "DropDownPanel_DryerUnit"
        Me.DropDownPanel_DryerUnit.Size = New System.Drawing.Size(547, 25)
        Me.DropDownPanel_DryerUnit.TabIndex = 3
        Me.DropDownPanel_DryerUnit.Title = "Update HeatingUnit"
        Me.ToolTip_ControlInformation.SetToolTip(Me.DropDownPanel_DryerUnit, "Select File to download")
        Me.DropDownPanel_DryerUnit.TopBackgroundColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(227, Byte), Integer))
        '
        'Button_DryerUnitLocal
        '
        Me.Button_DryerUnitLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_DryerUnitLocal.ImageIndex = 0
        Me.Button_DryerUnitLocal.ImageList = Me.ImageList_File
        Me.Button_DryerUnitLocal.Location = New System.Drawing.Point(37, 13)
        Me.Button_DryerUnitLocal.Margin = New System.Windows.Forms.Padding(15, 3, 15, 3)
        Me.Button_DryerUnitLocal.Name = "Button_DryerUnitLocal"
        Me.Button_DryerUnitLocal.Size = New System.Drawing.Size(45, 45)
        Me.Button_DryerUnitLocal.TabIndex = 7
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_DryerUnitLocal, "Open File")
        Me.Button_DryerUnitLocal.UseVisualStyleBackColor = True
        '
        'Label_DryerUnit_NoFile
        '
        Me.Label_DryerUnit_NoFile.AutoSize = True
        Me.Label_DryerUnit_NoFile.Location = New System.Drawing.Point(243, 29)
        Me.Label_DryerUnit_NoFile.Name = "Label_DryerUnit_NoFile"
        Me.Label_DryerUnit_NoFile.Size = New System.Drawing.Size(40, 13)
        Me.Label_DryerUnit_NoFile.TabIndex = 10
        Me.Label_DryerUnit_NoFile.Text = "No File"
        '
        'CheckBox_DryerUnitWeb
        '
        Me.CheckBox_DryerUnitWeb.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_DryerUnitWeb.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox_DryerUnitWeb.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CheckBox_DryerUnitWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_DryerUnitWeb.ImageIndex = 1
        Me.CheckBox_DryerUnitWeb.ImageList = Me.ImageList_File
        Me.CheckBox_DryerUnitWeb.Location = New System.Drawing.Point(94, 13)
        Me.CheckBox_DryerUnitWeb.Margin = New System.Windows.Forms.Padding(15, 3, 15, 3)
        Me.CheckBox_DryerUnitWeb.Name = "CheckBox_DryerUnitWeb"
        Me.CheckBox_DryerUnitWeb.Size = New System.Drawing.Size(45, 45)
        Me.CheckBox_DryerUnitWeb.TabIndex = 8
        Me.ToolTip_ControlInformation.SetToolTip(Me.CheckBox_DryerUnitWeb, "Download from Internet")
        Me.CheckBox_DryerUnitWeb.UseVisualStyleBackColor = False
        Me.CheckBox_DryerUnitWeb.Visible = False
        '
        'Panel_DryerUnit_FileInfo
        '
        Me.Panel_DryerUnit_FileInfo.Controls.Add(Me.Label_DryerUnit_Location)
        Me.Panel_DryerUnit_FileInfo.Controls.Add(Me.Label_DryerUnit_Size)
        Me.Panel_DryerUnit_FileInfo.Controls.Add(Me.Label_DryerUnit_Name)
        Me.Panel_DryerUnit_FileInfo.Controls.Add(Me.Label_DryerUnit_FileLoc)
        Me.Panel_DryerUnit_FileInfo.Controls.Add(Me.Label_DryerUnit_FileSize)
        Me.Panel_DryerUnit_FileInfo.Controls.Add(Me.Label_DryerUnit_Filename)
        Me.Panel_DryerUnit_FileInfo.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel_DryerUnit_FileInfo.Location = New System.Drawing.Point(159, 0)
        Me.Panel_DryerUnit_FileInfo.Name = "Panel_DryerUnit_FileInfo"
        Me.Panel_DryerUnit_FileInfo.Size = New System.Drawing.Size(367, 71)
        Me.Panel_DryerUnit_FileInfo.TabIndex = 9
        '
        'Label_DryerUnit_Location
        '
        Me.Label_DryerUnit_Location.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_DryerUnit_Location.AutoEllipsis = True
        Me.Label_DryerUnit_Location.Location = New System.Drawing.Point(131, 44)
        Me.Label_DryerUnit_Location.Name = "Label_DryerUnit_Location"
        Me.Label_DryerUnit_Location.Size = New System.Drawing.Size(233, 13)
        Me.Label_DryerUnit_Location.TabIndex = 7
        Me.Label_DryerUnit_Location.Text = "-"
        '
        'Label_DryerUnit_Size
        '
        Me.Label_DryerUnit_Size.AutoSize = True
        Me.Label_DryerUnit_Size.Location = New System.Drawing.Point(131, 26)
        Me.Label_DryerUnit_Size.Name = "Label_DryerUnit_Size"
        Me.Label_DryerUnit_Size.Size = New System.Drawing.Size(10, 13)
        Me.Label_DryerUnit_Size.TabIndex = 6
        Me.Label_DryerUnit_Size.Text = "-"
        '
        'Label_DryerUnit_Name
        '
        Me.Label_DryerUnit_Name.AutoSize = True
        Me.Label_DryerUnit_Name.Location = New System.Drawing.Point(131, 7)
        Me.Label_DryerUnit_Name.Name = "Label_DryerUnit_Name"
        Me.Label_DryerUnit_Name.Size = New System.Drawing.Size(10, 13)
        Me.Label_DryerUnit_Name.TabIndex = 5
        Me.Label_DryerUnit_Name.Text = "-"
        '
        'Label_DryerUnit_FileLoc
        '
        Me.Label_DryerUnit_FileLoc.AutoSize = True
        Me.Label_DryerUnit_FileLoc.Location = New System.Drawing.Point(15, 44)
        Me.Label_DryerUnit_FileLoc.Name = "Label_DryerUnit_FileLoc"
        Me.Label_DryerUnit_FileLoc.Size = New System.Drawing.Size(70, 13)
        Me.Label_DryerUnit_FileLoc.TabIndex = 4
        Me.Label_DryerUnit_FileLoc.Text = "File Location:"
        '
        'Label_DryerUnit_FileSize
        '
        Me.Label_DryerUnit_FileSize.AutoSize = True
        Me.Label_DryerUnit_FileSize.Location = New System.Drawing.Point(15, 26)
        Me.Label_DryerUnit_FileSize.Name = "Label_DryerUnit_FileSize"
        Me.Label_DryerUnit_FileSize.Size = New System.Drawing.Size(49, 13)
        Me.Label_DryerUnit_FileSize.TabIndex = 3
        Me.Label_DryerUnit_FileSize.Text = "File Size:"
        '
        'Label_DryerUnit_Filename
        '
        Me.Label_DryerUnit_Filename.AutoSize = True
        Me.Label_DryerUnit_Filename.Location = New System.Drawing.Point(15, 7)
        Me.Label_DryerUnit_Filename.Name = "Label_DryerUnit_Filename"
        Me.Label_DryerUnit_Filename.Size = New System.Drawing.Size(57, 13)
        Me.Label_DryerUnit_Filename.TabIndex = 2
        Me.Label_DryerUnit_Filename.Text = "File Name:"
        '
        'DropDownPanel_Draftshield
        '
        Me.DropDownPanel_Draftshield.AutoSize = True
        Me.DropDownPanel_Draftshield.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DropDownPanel_Draftshield.Checked = My.MySettings.Default.DropDown_Drafshield_Checked
        Me.DropDownPanel_Draftshield.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DropDown_Drafshield_Checked", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DropDownPanel_Draftshield.Dock = System.Windows.Forms.DockStyle.Top
        '
        'DropDownPanel_Draftshield.DropDownPanel
        '
        Me.DropDownPanel_Draftshield.DropDownPanel.AllowDrop = True
        Me.DropDownPanel_Draftshield.DropDownPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DropDownPanel_Draftshield.DropDownPanel.Controls.Add(Me.Label_Draftshield_NoFile)
        Me.DropDownPanel_Draftshield.DropDownPanel.Controls.Add(Me.Button_DraftshieldLocal)
        Me.DropDownPanel_Draftshield.DropDownPanel.Controls.Add(Me.Panel_DraftshieldFileInfo)
        Me.DropDownPanel_Draftshield.DropDownPanel.Controls.Add(Me.CheckBox_DraftshieldWeb)
        Me.DropDownPanel_Draftshield.DropDownPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DropDownPanel_Draftshield.DropDownPanel.Location = New System.Drawing.Point(0, 25)
        Me.DropDownPanel_Draftshield.DropDownPanel.Margin = New System.Windows.Forms.Padding(16, 3, 16, 3)
        Me.DropDownPanel_Draftshield.DropDownPanel.Name = "Panel_Content"
        Me.DropDownPanel_Draftshield.DropDownPanel.Size = New System.Drawing.Size(530, 75)
        Me.DropDownPanel_Draftshield.DropDownPanel.TabIndex = 4
        Me.DropDownPanel_Draftshield.Location = New System.Drawing.Point(0, 94)
        Me.DropDownPanel_Draftshield.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DropDownPanel_Draftshield.Name = "DropDownPanel_Draftshield"
        Me.DropDownPanel_Draftshield.Size = New System.Drawing.Size(547, 25)
        Me.DropDownPanel_Draftshield.TabIndex = 2
        Me.DropDownPanel_Draftshield.Title = "Update Draftshield"
        Me.ToolTip_ControlInformation.SetToolTip(Me.DropDownPanel_Draftshield, "Select File to download")
        Me.DropDownPanel_Draftshield.TopBackgroundColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(227, Byte), Integer))
        '
        'Label_Draftshield_NoFile
        '
        Me.Label_Draftshield_NoFile.AutoSize = True
        Me.Label_Draftshield_NoFile.Location = New System.Drawing.Point(242, 29)
        Me.Label_Draftshield_NoFile.Name = "Label_Draftshield_NoFile"
        Me.Label_Draftshield_NoFile.Size = New System.Drawing.Size(40, 13)
        Me.Label_Draftshield_NoFile.TabIndex = 12
        Me.Label_Draftshield_NoFile.Text = "No File"
        '
        'Button_DraftshieldLocal
        '
        Me.Button_DraftshieldLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_DraftshieldLocal.ImageIndex = 0
        Me.Button_DraftshieldLocal.ImageList = Me.ImageList_File
        Me.Button_DraftshieldLocal.Location = New System.Drawing.Point(37, 13)
        Me.Button_DraftshieldLocal.Margin = New System.Windows.Forms.Padding(15, 3, 15, 3)
        Me.Button_DraftshieldLocal.Name = "Button_DraftshieldLocal"
        Me.Button_DraftshieldLocal.Size = New System.Drawing.Size(45, 45)
        Me.Button_DraftshieldLocal.TabIndex = 9
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_DraftshieldLocal, "Open File")
        Me.Button_DraftshieldLocal.UseVisualStyleBackColor = True
        '
        'Panel_DraftshieldFileInfo
        '
        Me.Panel_DraftshieldFileInfo.Controls.Add(Me.Label_Draftshield_Loc)
        Me.Panel_DraftshieldFileInfo.Controls.Add(Me.Label_Draftshield_Size)
        Me.Panel_DraftshieldFileInfo.Controls.Add(Me.Label_Draftshield_Name)
        Me.Panel_DraftshieldFileInfo.Controls.Add(Me.Label_DraftshieldFileLoc)
        Me.Panel_DraftshieldFileInfo.Controls.Add(Me.Label_DraftshieldFilesize)
        Me.Panel_DraftshieldFileInfo.Controls.Add(Me.Label_DraftshieldFilename)
        Me.Panel_DraftshieldFileInfo.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel_DraftshieldFileInfo.Location = New System.Drawing.Point(159, 0)
        Me.Panel_DraftshieldFileInfo.Name = "Panel_DraftshieldFileInfo"
        Me.Panel_DraftshieldFileInfo.Size = New System.Drawing.Size(367, 71)
        Me.Panel_DraftshieldFileInfo.TabIndex = 11
        '
        'Label_Draftshield_Loc
        '
        Me.Label_Draftshield_Loc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Draftshield_Loc.AutoEllipsis = True
        Me.Label_Draftshield_Loc.Location = New System.Drawing.Point(131, 39)
        Me.Label_Draftshield_Loc.Name = "Label_Draftshield_Loc"
        Me.Label_Draftshield_Loc.Size = New System.Drawing.Size(233, 29)
        Me.Label_Draftshield_Loc.TabIndex = 7
        Me.Label_Draftshield_Loc.Text = "-"
        '
        'Label_Draftshield_Size
        '
        Me.Label_Draftshield_Size.AutoSize = True
        Me.Label_Draftshield_Size.Location = New System.Drawing.Point(131, 21)
        Me.Label_Draftshield_Size.Name = "Label_Draftshield_Size"
        Me.Label_Draftshield_Size.Size = New System.Drawing.Size(10, 13)
        Me.Label_Draftshield_Size.TabIndex = 6
        Me.Label_Draftshield_Size.Text = "-"
        '
        'Label_Draftshield_Name
        '
        Me.Label_Draftshield_Name.AutoSize = True
        Me.Label_Draftshield_Name.Location = New System.Drawing.Point(131, 2)
        Me.Label_Draftshield_Name.Name = "Label_Draftshield_Name"
        Me.Label_Draftshield_Name.Size = New System.Drawing.Size(10, 13)
        Me.Label_Draftshield_Name.TabIndex = 5
        Me.Label_Draftshield_Name.Text = "-"
        '
        'Label_DraftshieldFileLoc
        '
        Me.Label_DraftshieldFileLoc.AutoSize = True
        Me.Label_DraftshieldFileLoc.Location = New System.Drawing.Point(15, 44)
        Me.Label_DraftshieldFileLoc.Name = "Label_DraftshieldFileLoc"
        Me.Label_DraftshieldFileLoc.Size = New System.Drawing.Size(70, 13)
        Me.Label_DraftshieldFileLoc.TabIndex = 4
        Me.Label_DraftshieldFileLoc.Text = "File Location:"
        '
        'Label_DraftshieldFilesize
        '
        Me.Label_DraftshieldFilesize.AutoSize = True
        Me.Label_DraftshieldFilesize.Location = New System.Drawing.Point(15, 26)
        Me.Label_DraftshieldFilesize.Name = "Label_DraftshieldFilesize"
        Me.Label_DraftshieldFilesize.Size = New System.Drawing.Size(49, 13)
        Me.Label_DraftshieldFilesize.TabIndex = 3
        Me.Label_DraftshieldFilesize.Text = "File Size:"
        '
        'Label_DraftshieldFilename
        '
        Me.Label_DraftshieldFilename.AutoSize = True
        Me.Label_DraftshieldFilename.Location = New System.Drawing.Point(15, 7)
        Me.Label_DraftshieldFilename.Name = "Label_DraftshieldFilename"
        Me.Label_DraftshieldFilename.Size = New System.Drawing.Size(57, 13)
        Me.Label_DraftshieldFilename.TabIndex = 2
        Me.Label_DraftshieldFilename.Text = "File Name:"
        '
        'CheckBox_DraftshieldWeb
        '
        Me.CheckBox_DraftshieldWeb.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_DraftshieldWeb.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox_DraftshieldWeb.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CheckBox_DraftshieldWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_DraftshieldWeb.ImageIndex = 1
        Me.CheckBox_DraftshieldWeb.ImageList = Me.ImageList_File
        Me.CheckBox_DraftshieldWeb.Location = New System.Drawing.Point(94, 13)
        Me.CheckBox_DraftshieldWeb.Margin = New System.Windows.Forms.Padding(15, 3, 15, 3)
        Me.CheckBox_DraftshieldWeb.Name = "CheckBox_DraftshieldWeb"
        Me.CheckBox_DraftshieldWeb.Size = New System.Drawing.Size(45, 45)
        Me.CheckBox_DraftshieldWeb.TabIndex = 10
        Me.ToolTip_ControlInformation.SetToolTip(Me.CheckBox_DraftshieldWeb, "Download from Internet")
        Me.CheckBox_DraftshieldWeb.UseVisualStyleBackColor = False
        Me.CheckBox_DraftshieldWeb.Visible = False
        '
        'DropDownPanel_SlideInModul
        '
        Me.DropDownPanel_SlideInModul.AutoSize = True
        Me.DropDownPanel_SlideInModul.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DropDownPanel_SlideInModul.Checked = My.MySettings.Default.DropDown_SlideIn_Checked
        Me.DropDownPanel_SlideInModul.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DropDown_SlideIn_Checked", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DropDownPanel_SlideInModul.Dock = System.Windows.Forms.DockStyle.Top
        '
        'DropDownPanel_SlideInModul.DropDownPanel
        '
        Me.DropDownPanel_SlideInModul.DropDownPanel.AllowDrop = True
        Me.DropDownPanel_SlideInModul.DropDownPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DropDownPanel_SlideInModul.DropDownPanel.Controls.Add(Me.Label_SlideIn_NoFile)
        Me.DropDownPanel_SlideInModul.DropDownPanel.Controls.Add(Me.Panel_SlideInFileInfo)
        Me.DropDownPanel_SlideInModul.DropDownPanel.Controls.Add(Me.Button_SlideInLocal)
        Me.DropDownPanel_SlideInModul.DropDownPanel.Controls.Add(Me.CheckBox_SlideInWeb)
        Me.DropDownPanel_SlideInModul.DropDownPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DropDownPanel_SlideInModul.DropDownPanel.Location = New System.Drawing.Point(0, 25)
        Me.DropDownPanel_SlideInModul.DropDownPanel.Margin = New System.Windows.Forms.Padding(16, 3, 16, 3)
        Me.DropDownPanel_SlideInModul.DropDownPanel.Name = "Panel_Content"
        Me.DropDownPanel_SlideInModul.DropDownPanel.Size = New System.Drawing.Size(530, 75)
        Me.DropDownPanel_SlideInModul.DropDownPanel.TabIndex = 4
        Me.DropDownPanel_SlideInModul.Location = New System.Drawing.Point(0, 69)
        Me.DropDownPanel_SlideInModul.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DropDownPanel_SlideInModul.Name = "DropDownPanel_SlideInModul"
        Me.DropDownPanel_SlideInModul.Size = New System.Drawing.Size(547, 25)
        Me.DropDownPanel_SlideInModul.TabIndex = 1
        Me.DropDownPanel_SlideInModul.Title = "Update SlideIn Modul"
        Me.ToolTip_ControlInformation.SetToolTip(Me.DropDownPanel_SlideInModul, "Select File to download")
        Me.DropDownPanel_SlideInModul.TopBackgroundColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(227, Byte), Integer))
        '
        'Label_SlideIn_NoFile
        '
        Me.Label_SlideIn_NoFile.AutoSize = True
        Me.Label_SlideIn_NoFile.Location = New System.Drawing.Point(242, 26)
        Me.Label_SlideIn_NoFile.Name = "Label_SlideIn_NoFile"
        Me.Label_SlideIn_NoFile.Size = New System.Drawing.Size(40, 13)
        Me.Label_SlideIn_NoFile.TabIndex = 8
        Me.Label_SlideIn_NoFile.Text = "No File"
        '
        'Panel_SlideInFileInfo
        '
        Me.Panel_SlideInFileInfo.Controls.Add(Me.Label_SlideIn_Loc)
        Me.Panel_SlideInFileInfo.Controls.Add(Me.Label_SlideIn_Size)
        Me.Panel_SlideInFileInfo.Controls.Add(Me.Label_SlideIn_Name)
        Me.Panel_SlideInFileInfo.Controls.Add(Me.Label_SlideInFileLoc)
        Me.Panel_SlideInFileInfo.Controls.Add(Me.Label_SlideInFileSize)
        Me.Panel_SlideInFileInfo.Controls.Add(Me.Label_SlideInFilename)
        Me.Panel_SlideInFileInfo.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel_SlideInFileInfo.Location = New System.Drawing.Point(159, 0)
        Me.Panel_SlideInFileInfo.Name = "Panel_SlideInFileInfo"
        Me.Panel_SlideInFileInfo.Size = New System.Drawing.Size(367, 71)
        Me.Panel_SlideInFileInfo.TabIndex = 7
        '
        'Label_SlideIn_Loc
        '
        Me.Label_SlideIn_Loc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_SlideIn_Loc.AutoEllipsis = True
        Me.Label_SlideIn_Loc.Location = New System.Drawing.Point(131, 44)
        Me.Label_SlideIn_Loc.Name = "Label_SlideIn_Loc"
        Me.Label_SlideIn_Loc.Size = New System.Drawing.Size(233, 26)
        Me.Label_SlideIn_Loc.TabIndex = 7
        Me.Label_SlideIn_Loc.Text = "-"
        '
        'Label_SlideIn_Size
        '
        Me.Label_SlideIn_Size.AutoSize = True
        Me.Label_SlideIn_Size.Location = New System.Drawing.Point(131, 26)
        Me.Label_SlideIn_Size.Name = "Label_SlideIn_Size"
        Me.Label_SlideIn_Size.Size = New System.Drawing.Size(10, 13)
        Me.Label_SlideIn_Size.TabIndex = 6
        Me.Label_SlideIn_Size.Text = "-"
        '
        'Label_SlideIn_Name
        '
        Me.Label_SlideIn_Name.AutoSize = True
        Me.Label_SlideIn_Name.Location = New System.Drawing.Point(131, 7)
        Me.Label_SlideIn_Name.Name = "Label_SlideIn_Name"
        Me.Label_SlideIn_Name.Size = New System.Drawing.Size(10, 13)
        Me.Label_SlideIn_Name.TabIndex = 5
        Me.Label_SlideIn_Name.Text = "-"
        '
        'Label_SlideInFileLoc
        '
        Me.Label_SlideInFileLoc.AutoSize = True
        Me.Label_SlideInFileLoc.Location = New System.Drawing.Point(15, 44)
        Me.Label_SlideInFileLoc.Name = "Label_SlideInFileLoc"
        Me.Label_SlideInFileLoc.Size = New System.Drawing.Size(70, 13)
        Me.Label_SlideInFileLoc.TabIndex = 4
        Me.Label_SlideInFileLoc.Text = "File Location:"
        '
        'Label_SlideInFileSize
        '
        Me.Label_SlideInFileSize.AutoSize = True
        Me.Label_SlideInFileSize.Location = New System.Drawing.Point(15, 26)
        Me.Label_SlideInFileSize.Name = "Label_SlideInFileSize"
        Me.Label_SlideInFileSize.Size = New System.Drawing.Size(49, 13)
        Me.Label_SlideInFileSize.TabIndex = 3
        Me.Label_SlideInFileSize.Text = "File Size:"
        '
        'Label_SlideInFilename
        '
        Me.Label_SlideInFilename.AutoSize = True
        Me.Label_SlideInFilename.Location = New System.Drawing.Point(15, 7)
        Me.Label_SlideInFilename.Name = "Label_SlideInFilename"
        Me.Label_SlideInFilename.Size = New System.Drawing.Size(57, 13)
        Me.Label_SlideInFilename.TabIndex = 2
        Me.Label_SlideInFilename.Text = "File Name:"
        '
        'Button_SlideInLocal
        '
        Me.Button_SlideInLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_SlideInLocal.ImageIndex = 0
        Me.Button_SlideInLocal.ImageList = Me.ImageList_File
        Me.Button_SlideInLocal.Location = New System.Drawing.Point(37, 13)
        Me.Button_SlideInLocal.Margin = New System.Windows.Forms.Padding(15, 3, 15, 3)
        Me.Button_SlideInLocal.Name = "Button_SlideInLocal"
        Me.Button_SlideInLocal.Size = New System.Drawing.Size(45, 45)
        Me.Button_SlideInLocal.TabIndex = 3
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_SlideInLocal, "Open File")
        Me.Button_SlideInLocal.UseVisualStyleBackColor = True
        '
        'CheckBox_SlideInWeb
        '
        Me.CheckBox_SlideInWeb.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_SlideInWeb.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox_SlideInWeb.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CheckBox_SlideInWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_SlideInWeb.ImageIndex = 1
        Me.CheckBox_SlideInWeb.ImageList = Me.ImageList_File
        Me.CheckBox_SlideInWeb.Location = New System.Drawing.Point(94, 13)
        Me.CheckBox_SlideInWeb.Margin = New System.Windows.Forms.Padding(15, 3, 15, 3)
        Me.CheckBox_SlideInWeb.Name = "CheckBox_SlideInWeb"
        Me.CheckBox_SlideInWeb.Size = New System.Drawing.Size(45, 45)
        Me.CheckBox_SlideInWeb.TabIndex = 5
        Me.ToolTip_ControlInformation.SetToolTip(Me.CheckBox_SlideInWeb, "Download from Internet")
        Me.CheckBox_SlideInWeb.UseVisualStyleBackColor = False
        Me.CheckBox_SlideInWeb.Visible = False
        '
        'DropDownPanel_MainDevice
        '
        Me.DropDownPanel_MainDevice.AutoSize = True
        Me.DropDownPanel_MainDevice.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DropDownPanel_MainDevice.Checked = My.MySettings.Default.DropDown_Main_Checked
        Me.DropDownPanel_MainDevice.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DropDown_Main_Checked", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DropDownPanel_MainDevice.Dock = System.Windows.Forms.DockStyle.Top
        '
        'DropDownPanel_MainDevice.DropDownPanel
        '
        Me.DropDownPanel_MainDevice.DropDownPanel.AllowDrop = True
        Me.DropDownPanel_MainDevice.DropDownPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DropDownPanel_MainDevice.DropDownPanel.Controls.Add(Me.Label_Processor_NoFile)
        Me.DropDownPanel_MainDevice.DropDownPanel.Controls.Add(Me.Panel_ProcessorFileInfo)
        Me.DropDownPanel_MainDevice.DropDownPanel.Controls.Add(Me.CheckBox_ProcessorWeb)
        Me.DropDownPanel_MainDevice.DropDownPanel.Controls.Add(Me.Button_ProcessorLocal)
        Me.DropDownPanel_MainDevice.DropDownPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DropDownPanel_MainDevice.DropDownPanel.Location = New System.Drawing.Point(0, 25)
        Me.DropDownPanel_MainDevice.DropDownPanel.Margin = New System.Windows.Forms.Padding(15, 3, 15, 3)
        Me.DropDownPanel_MainDevice.DropDownPanel.Name = "Panel_Content"
        Me.DropDownPanel_MainDevice.DropDownPanel.Size = New System.Drawing.Size(547, 75)
        Me.DropDownPanel_MainDevice.DropDownPanel.TabIndex = 4
        Me.DropDownPanel_MainDevice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DropDownPanel_MainDevice.Location = New System.Drawing.Point(0, 44)
        Me.DropDownPanel_MainDevice.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DropDownPanel_MainDevice.Name = "DropDownPanel_MainDevice"
        Me.DropDownPanel_MainDevice.Size = New System.Drawing.Size(547, 25)
        Me.DropDownPanel_MainDevice.TabIndex = 0
        Me.DropDownPanel_MainDevice.Title = "Donwload 360EP"
        Me.ToolTip_ControlInformation.SetToolTip(Me.DropDownPanel_MainDevice, "Select File to download")
        Me.DropDownPanel_MainDevice.TopBackgroundColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(227, Byte), Integer))
        '
        'Label_Processor_NoFile
        '
        Me.Label_Processor_NoFile.AutoSize = True
        Me.Label_Processor_NoFile.Location = New System.Drawing.Point(243, 26)
        Me.Label_Processor_NoFile.Name = "Label_Processor_NoFile"
        Me.Label_Processor_NoFile.Size = New System.Drawing.Size(40, 13)
        Me.Label_Processor_NoFile.TabIndex = 6
        Me.Label_Processor_NoFile.Text = "No File"
        '
        'Panel_ProcessorFileInfo
        '
        Me.Panel_ProcessorFileInfo.Controls.Add(Me.Label_Processor_FileLoc)
        Me.Panel_ProcessorFileInfo.Controls.Add(Me.Label_Processor_FileSize)
        Me.Panel_ProcessorFileInfo.Controls.Add(Me.Label_Processor_Filename)
        Me.Panel_ProcessorFileInfo.Controls.Add(Me.Label_Processor_T_Location)
        Me.Panel_ProcessorFileInfo.Controls.Add(Me.Label_Processor_T_Size)
        Me.Panel_ProcessorFileInfo.Controls.Add(Me.Label_Processor_T_Name)
        Me.Panel_ProcessorFileInfo.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel_ProcessorFileInfo.Location = New System.Drawing.Point(176, 0)
        Me.Panel_ProcessorFileInfo.Name = "Panel_ProcessorFileInfo"
        Me.Panel_ProcessorFileInfo.Size = New System.Drawing.Size(367, 71)
        Me.Panel_ProcessorFileInfo.TabIndex = 5
        '
        'Label_Processor_FileLoc
        '
        Me.Label_Processor_FileLoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Processor_FileLoc.AutoEllipsis = True
        Me.Label_Processor_FileLoc.Location = New System.Drawing.Point(122, 44)
        Me.Label_Processor_FileLoc.Name = "Label_Processor_FileLoc"
        Me.Label_Processor_FileLoc.Size = New System.Drawing.Size(242, 26)
        Me.Label_Processor_FileLoc.TabIndex = 7
        Me.Label_Processor_FileLoc.Text = "-"
        '
        'Label_Processor_FileSize
        '
        Me.Label_Processor_FileSize.AutoSize = True
        Me.Label_Processor_FileSize.Location = New System.Drawing.Point(121, 26)
        Me.Label_Processor_FileSize.Name = "Label_Processor_FileSize"
        Me.Label_Processor_FileSize.Size = New System.Drawing.Size(10, 13)
        Me.Label_Processor_FileSize.TabIndex = 6
        Me.Label_Processor_FileSize.Text = "-"
        '
        'Label_Processor_Filename
        '
        Me.Label_Processor_Filename.AutoSize = True
        Me.Label_Processor_Filename.Location = New System.Drawing.Point(120, 7)
        Me.Label_Processor_Filename.Name = "Label_Processor_Filename"
        Me.Label_Processor_Filename.Size = New System.Drawing.Size(10, 13)
        Me.Label_Processor_Filename.TabIndex = 5
        Me.Label_Processor_Filename.Text = "-"
        '
        'Label_Processor_T_Location
        '
        Me.Label_Processor_T_Location.AutoSize = True
        Me.Label_Processor_T_Location.Location = New System.Drawing.Point(15, 44)
        Me.Label_Processor_T_Location.Name = "Label_Processor_T_Location"
        Me.Label_Processor_T_Location.Size = New System.Drawing.Size(70, 13)
        Me.Label_Processor_T_Location.TabIndex = 4
        Me.Label_Processor_T_Location.Text = "File Location:"
        '
        'Label_Processor_T_Size
        '
        Me.Label_Processor_T_Size.AutoSize = True
        Me.Label_Processor_T_Size.Location = New System.Drawing.Point(15, 26)
        Me.Label_Processor_T_Size.Name = "Label_Processor_T_Size"
        Me.Label_Processor_T_Size.Size = New System.Drawing.Size(49, 13)
        Me.Label_Processor_T_Size.TabIndex = 3
        Me.Label_Processor_T_Size.Text = "File Size:"
        '
        'Label_Processor_T_Name
        '
        Me.Label_Processor_T_Name.AutoSize = True
        Me.Label_Processor_T_Name.Location = New System.Drawing.Point(15, 7)
        Me.Label_Processor_T_Name.Name = "Label_Processor_T_Name"
        Me.Label_Processor_T_Name.Size = New System.Drawing.Size(57, 13)
        Me.Label_Processor_T_Name.TabIndex = 2
        Me.Label_Processor_T_Name.Text = "File Name:"
        '
        'CheckBox_ProcessorWeb
        '
        Me.CheckBox_ProcessorWeb.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_ProcessorWeb.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox_ProcessorWeb.FlatAppearance.CheckedBackColor = System.Drawing.Color.Lime
        Me.CheckBox_ProcessorWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_ProcessorWeb.ImageIndex = 1
        Me.CheckBox_ProcessorWeb.ImageList = Me.ImageList_File
        Me.CheckBox_ProcessorWeb.Location = New System.Drawing.Point(94, 13)
        Me.CheckBox_ProcessorWeb.Margin = New System.Windows.Forms.Padding(15, 3, 15, 3)
        Me.CheckBox_ProcessorWeb.Name = "CheckBox_ProcessorWeb"
        Me.CheckBox_ProcessorWeb.Size = New System.Drawing.Size(45, 45)
        Me.CheckBox_ProcessorWeb.TabIndex = 1
        Me.ToolTip_ControlInformation.SetToolTip(Me.CheckBox_ProcessorWeb, "Download from Internet")
        Me.CheckBox_ProcessorWeb.UseVisualStyleBackColor = False
        Me.CheckBox_ProcessorWeb.Visible = False
        '
        'Button_ProcessorLocal
        '
        Me.Button_ProcessorLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_ProcessorLocal.ImageIndex = 0
        Me.Button_ProcessorLocal.ImageList = Me.ImageList_File
        Me.Button_ProcessorLocal.Location = New System.Drawing.Point(37, 13)
        Me.Button_ProcessorLocal.Margin = New System.Windows.Forms.Padding(15, 3, 15, 3)
        Me.Button_ProcessorLocal.Name = "Button_ProcessorLocal"
        Me.Button_ProcessorLocal.Size = New System.Drawing.Size(45, 45)
        Me.Button_ProcessorLocal.TabIndex = 0
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_ProcessorLocal, "Open File")
        Me.Button_ProcessorLocal.UseVisualStyleBackColor = True
        '
        'Panel_File_Header
        '
        Me.Panel_File_Header.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel_File_Header.Controls.Add(Me.Label_File_Header)
        Me.Panel_File_Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_File_Header.Location = New System.Drawing.Point(0, 0)
        Me.Panel_File_Header.Name = "Panel_File_Header"
        Me.Panel_File_Header.Size = New System.Drawing.Size(547, 44)
        Me.Panel_File_Header.TabIndex = 5
        '
        'Label_File_Header
        '
        Me.Label_File_Header.AutoSize = True
        Me.Label_File_Header.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_File_Header.Location = New System.Drawing.Point(154, 13)
        Me.Label_File_Header.Name = "Label_File_Header"
        Me.Label_File_Header.Size = New System.Drawing.Size(221, 16)
        Me.Label_File_Header.TabIndex = 0
        Me.Label_File_Header.Text = "Select Component(s) to update"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Button_DownloadPrev)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 282)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1, 50)
        Me.Panel2.TabIndex = 26
        '
        'Button_DownloadPrev
        '
        Me.Button_DownloadPrev.ImageIndex = 1
        Me.Button_DownloadPrev.ImageList = Me.ImageList_NextPrev
        Me.Button_DownloadPrev.Location = New System.Drawing.Point(10, 3)
        Me.Button_DownloadPrev.Name = "Button_DownloadPrev"
        Me.Button_DownloadPrev.Size = New System.Drawing.Size(45, 45)
        Me.Button_DownloadPrev.TabIndex = 3
        Me.Button_DownloadPrev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_DownloadPrev, "Switch to previous Tab")
        Me.Button_DownloadPrev.UseVisualStyleBackColor = True
        '
        'Label_DownloadTitle
        '
        Me.Label_DownloadTitle.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label_DownloadTitle.AutoSize = True
        Me.Label_DownloadTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_DownloadTitle.Location = New System.Drawing.Point(-3474, 4)
        Me.Label_DownloadTitle.Name = "Label_DownloadTitle"
        Me.Label_DownloadTitle.Size = New System.Drawing.Size(129, 16)
        Me.Label_DownloadTitle.TabIndex = 13
        Me.Label_DownloadTitle.Text = " Download File(s)"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupBox_TaskList)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupBox_DownloadInfo)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(48, 23)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(450, 277)
        Me.FlowLayoutPanel1.TabIndex = 27
        '
        'GroupBox_TaskList
        '
        Me.GroupBox_TaskList.Controls.Add(Me.ListView_DownloadTask)
        Me.GroupBox_TaskList.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox_TaskList.Name = "GroupBox_TaskList"
        Me.GroupBox_TaskList.Size = New System.Drawing.Size(443, 91)
        Me.GroupBox_TaskList.TabIndex = 1
        Me.GroupBox_TaskList.TabStop = False
        Me.GroupBox_TaskList.Text = "Task List"
        '
        'ListView_DownloadTask
        '
        Me.ListView_DownloadTask.BackColor = System.Drawing.Color.White
        Me.ListView_DownloadTask.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView_DownloadTask.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Task})
        Me.ListView_DownloadTask.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView_DownloadTask.GridLines = True
        Me.ListView_DownloadTask.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView_DownloadTask.LabelWrap = False
        Me.ListView_DownloadTask.LargeImageList = Me.GoodBadIcons
        Me.ListView_DownloadTask.Location = New System.Drawing.Point(3, 16)
        Me.ListView_DownloadTask.MultiSelect = False
        Me.ListView_DownloadTask.Name = "ListView_DownloadTask"
        Me.ListView_DownloadTask.Scrollable = False
        Me.ListView_DownloadTask.ShowGroups = False
        Me.ListView_DownloadTask.Size = New System.Drawing.Size(437, 72)
        Me.ListView_DownloadTask.SmallImageList = Me.GoodBadIcons
        Me.ListView_DownloadTask.TabIndex = 1
        Me.ListView_DownloadTask.TileSize = New System.Drawing.Size(170, 30)
        Me.ToolTip_ControlInformation.SetToolTip(Me.ListView_DownloadTask, "The list of Tasks to be done")
        Me.ListView_DownloadTask.UseCompatibleStateImageBehavior = False
        Me.ListView_DownloadTask.View = System.Windows.Forms.View.List
        '
        'Task
        '
        Me.Task.Text = "Task"
        Me.Task.Width = 378
        '
        'GroupBox_DownloadInfo
        '
        Me.GroupBox_DownloadInfo.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupBox_DownloadInfo.Controls.Add(Me.Button_Download_Start)
        Me.GroupBox_DownloadInfo.Controls.Add(Me.Label_DownloadTime)
        Me.GroupBox_DownloadInfo.Controls.Add(Me.Label_DownloadTimeTitle)
        Me.GroupBox_DownloadInfo.Controls.Add(Me.Label_DownloadSize)
        Me.GroupBox_DownloadInfo.Controls.Add(Me.ProgressBar_Download)
        Me.GroupBox_DownloadInfo.Controls.Add(Me.Label_DownloadStatus)
        Me.GroupBox_DownloadInfo.Location = New System.Drawing.Point(3, 100)
        Me.GroupBox_DownloadInfo.Name = "GroupBox_DownloadInfo"
        Me.GroupBox_DownloadInfo.Size = New System.Drawing.Size(444, 140)
        Me.GroupBox_DownloadInfo.TabIndex = 12
        Me.GroupBox_DownloadInfo.TabStop = False
        Me.GroupBox_DownloadInfo.Text = "InfoBox"
        '
        'Button_Download_Start
        '
        Me.Button_Download_Start.ImageIndex = 1
        Me.Button_Download_Start.ImageList = Me.ImageList_StartCancel
        Me.Button_Download_Start.Location = New System.Drawing.Point(170, 89)
        Me.Button_Download_Start.Name = "Button_Download_Start"
        Me.Button_Download_Start.Size = New System.Drawing.Size(45, 45)
        Me.Button_Download_Start.TabIndex = 2
        Me.ToolTip_ControlInformation.SetToolTip(Me.Button_Download_Start, "Start Download")
        Me.Button_Download_Start.UseVisualStyleBackColor = True
        '
        'ImageList_StartCancel
        '
        Me.ImageList_StartCancel.ImageStream = CType(resources.GetObject("ImageList_StartCancel.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_StartCancel.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_StartCancel.Images.SetKeyName(0, "Alert008.ico")
        Me.ImageList_StartCancel.Images.SetKeyName(1, "Alert006.ico")
        Me.ImageList_StartCancel.Images.SetKeyName(2, "Stop_icon.jpg")
        Me.ImageList_StartCancel.Images.SetKeyName(3, "Play_icon.jpg")
        '
        'Label_DownloadTime
        '
        Me.Label_DownloadTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_DownloadTime.AutoSize = True
        Me.Label_DownloadTime.Location = New System.Drawing.Point(396, 31)
        Me.Label_DownloadTime.Name = "Label_DownloadTime"
        Me.Label_DownloadTime.Size = New System.Drawing.Size(34, 13)
        Me.Label_DownloadTime.TabIndex = 11
        Me.Label_DownloadTime.Text = "00:00"
        Me.Label_DownloadTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_DownloadTimeTitle
        '
        Me.Label_DownloadTimeTitle.AutoSize = True
        Me.Label_DownloadTimeTitle.Location = New System.Drawing.Point(29, 29)
        Me.Label_DownloadTimeTitle.Name = "Label_DownloadTimeTitle"
        Me.Label_DownloadTimeTitle.Size = New System.Drawing.Size(83, 13)
        Me.Label_DownloadTimeTitle.TabIndex = 10
        Me.Label_DownloadTimeTitle.Text = "Remaining Time"
        '
        'Label_DownloadSize
        '
        Me.Label_DownloadSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_DownloadSize.Location = New System.Drawing.Point(232, 71)
        Me.Label_DownloadSize.Name = "Label_DownloadSize"
        Me.Label_DownloadSize.Size = New System.Drawing.Size(206, 16)
        Me.Label_DownloadSize.TabIndex = 9
        Me.Label_DownloadSize.Text = "0 / 12458 kB"
        Me.Label_DownloadSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ProgressBar_Download
        '
        Me.ProgressBar_Download.Location = New System.Drawing.Point(29, 46)
        Me.ProgressBar_Download.Name = "ProgressBar_Download"
        Me.ProgressBar_Download.Size = New System.Drawing.Size(401, 23)
        Me.ProgressBar_Download.Step = 1
        Me.ProgressBar_Download.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar_Download.TabIndex = 1
        Me.ToolTip_ControlInformation.SetToolTip(Me.ProgressBar_Download, "Download progress")
        '
        'Label_DownloadStatus
        '
        Me.Label_DownloadStatus.AutoSize = True
        Me.Label_DownloadStatus.Location = New System.Drawing.Point(29, 72)
        Me.Label_DownloadStatus.Name = "Label_DownloadStatus"
        Me.Label_DownloadStatus.Size = New System.Drawing.Size(67, 13)
        Me.Label_DownloadStatus.TabIndex = 5
        Me.Label_DownloadStatus.Text = "Init Device..."
        '
        'ErrorProvider_General
        '
        Me.ErrorProvider_General.ContainerControl = Me
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox_Header)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel2.Controls.Add(Me.Slieder_BalanceTool)
        Me.SplitContainer1.Size = New System.Drawing.Size(626, 405)
        Me.SplitContainer1.SplitterDistance = 72
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 2
        Me.SplitContainer1.TabStop = False
        '
        'PictureBox_Header
        '
        Me.PictureBox_Header.BackgroundImage = My.Resources.Resources.logo_top
        Me.PictureBox_Header.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox_Header.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox_Header.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox_Header.Name = "PictureBox_Header"
        Me.PictureBox_Header.Size = New System.Drawing.Size(626, 72)
        Me.PictureBox_Header.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_Header.TabIndex = 0
        Me.PictureBox_Header.TabStop = False
        '
        'HelpProvider_Main
        '
        '
        'Label_Mode_ServiceIntern
        '
        Me.Label_Mode_ServiceIntern.BackColor = System.Drawing.Color.MistyRose
        Me.Label_Mode_ServiceIntern.Location = New System.Drawing.Point(546, 0)
        Me.Label_Mode_ServiceIntern.Name = "Label_Mode_ServiceIntern"
        Me.Label_Mode_ServiceIntern.Size = New System.Drawing.Size(80, 24)
        Me.Label_Mode_ServiceIntern.TabIndex = 24
        Me.Label_Mode_ServiceIntern.Text = "Service Mode"
        Me.Label_Mode_ServiceIntern.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label_Mode_ServiceIntern.Visible = False
        '
        'frmUniversalDownload
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(626, 451)
        Me.Controls.Add(Me.Label_Mode_ServiceIntern)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip_Bottom)
        Me.Controls.Add(Me.MenuStrip_Main)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip_Main
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(632, 480)
        Me.MinimumSize = New System.Drawing.Size(632, 480)
        Me.Name = "frmUniversalDownload"
        Me.HelpProvider_Main.SetShowHelp(Me, True)
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Universal Download Tool"
        Me.MenuStrip_Main.ResumeLayout(False)
        Me.MenuStrip_Main.PerformLayout()
        Me.StatusStrip_Bottom.ResumeLayout(False)
        Me.StatusStrip_Bottom.PerformLayout()
        Me.Slieder_BalanceTool.collapsablePanel2.ResumeLayout(False)
        Me.Slieder_BalanceTool.collapsablePanel3.ResumeLayout(False)
        Me.Slieder_BalanceTool.collapsablePanel3.PerformLayout()
        Me.Slieder_BalanceTool.collapsablePanel4.ResumeLayout(False)
        Me.Slieder_BalanceTool.collapsablePanel4.PerformLayout()
        Me.SplitContainer_DeviceMain.Panel1.ResumeLayout(False)
        Me.SplitContainer_DeviceMain.Panel1.PerformLayout()
        Me.SplitContainer_DeviceMain.Panel2.ResumeLayout(False)
        Me.SplitContainer_DeviceMain.Panel2.PerformLayout()
        CType(Me.SplitContainer_DeviceMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer_DeviceMain.ResumeLayout(False)
        Me.GroupBox_Device_Handshake.ResumeLayout(False)
        Me.GroupBox_Device_Mode.ResumeLayout(False)
        Me.GroupBox_Device_Baudrate.ResumeLayout(False)
        Me.GroupBox_Device_Port.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox_SelectDevice.ResumeLayout(False)
        Me.GroupBox_SelectDevice.PerformLayout()
        CType(Me.PictureBox_DevicePreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DropDownPanel_Language.DropDownPanel.ResumeLayout(False)
        Me.DropDownPanel_Language.ResumeLayout(False)
        Me.DropDownPanel_Language.PerformLayout()
        Me.GroupBox_NewLanguage.ResumeLayout(False)
        Me.GroupBox_NewLanguage.PerformLayout()
        CType(Me.DataGridView_SelectLanguage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_StoredLanguage.ResumeLayout(False)
        CType(Me.DataGridView_StoredLanguage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_StartDownloadBtn.ResumeLayout(False)
        Me.DropDownPanel_Loadcell.DropDownPanel.ResumeLayout(False)
        Me.DropDownPanel_Loadcell.DropDownPanel.PerformLayout()
        Me.DropDownPanel_Loadcell.ResumeLayout(False)
        Me.Panel_Loadcell_FileInfo.ResumeLayout(False)
        Me.Panel_Loadcell_FileInfo.PerformLayout()
        Me.DropDownPanel_DryerUnit.DropDownPanel.ResumeLayout(False)
        Me.DropDownPanel_DryerUnit.DropDownPanel.PerformLayout()
        Me.DropDownPanel_DryerUnit.ResumeLayout(False)
        Me.Panel_DryerUnit_FileInfo.ResumeLayout(False)
        Me.Panel_DryerUnit_FileInfo.PerformLayout()
        Me.DropDownPanel_Draftshield.DropDownPanel.ResumeLayout(False)
        Me.DropDownPanel_Draftshield.DropDownPanel.PerformLayout()
        Me.DropDownPanel_Draftshield.ResumeLayout(False)
        Me.Panel_DraftshieldFileInfo.ResumeLayout(False)
        Me.Panel_DraftshieldFileInfo.PerformLayout()
        Me.DropDownPanel_SlideInModul.DropDownPanel.ResumeLayout(False)
        Me.DropDownPanel_SlideInModul.DropDownPanel.PerformLayout()
        Me.DropDownPanel_SlideInModul.ResumeLayout(False)
        Me.Panel_SlideInFileInfo.ResumeLayout(False)
        Me.Panel_SlideInFileInfo.PerformLayout()
        Me.DropDownPanel_MainDevice.DropDownPanel.ResumeLayout(False)
        Me.DropDownPanel_MainDevice.DropDownPanel.PerformLayout()
        Me.DropDownPanel_MainDevice.ResumeLayout(False)
        Me.Panel_ProcessorFileInfo.ResumeLayout(False)
        Me.Panel_ProcessorFileInfo.PerformLayout()
        Me.Panel_File_Header.ResumeLayout(False)
        Me.Panel_File_Header.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.GroupBox_TaskList.ResumeLayout(False)
        Me.GroupBox_DownloadInfo.ResumeLayout(False)
        Me.GroupBox_DownloadInfo.PerformLayout()
        CType(Me.ErrorProvider_General, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBox_Header, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
