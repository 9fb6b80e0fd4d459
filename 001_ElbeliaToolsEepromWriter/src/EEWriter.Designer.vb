<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EEWriter
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EEWriter))
		Me.StatusStrip_main = New System.Windows.Forms.StatusStrip()
		Me.ToolStripStatusLabel_Bottom = New System.Windows.Forms.ToolStripStatusLabel()
		Me.ToolStripProgressBar_Bottom = New System.Windows.Forms.ToolStripProgressBar()
		Me.MenuStrip_Main = New System.Windows.Forms.MenuStrip()
		Me.MenuItem_Setup = New System.Windows.Forms.ToolStripMenuItem()
		Me.MenuItem_Interface = New System.Windows.Forms.ToolStripMenuItem()
		Me.MenuItemInfo = New System.Windows.Forms.ToolStripMenuItem()
		Me.MenuItemTempLocInfo = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripItem_About = New System.Windows.Forms.ToolStripMenuItem()
		Me.TabControl_Main = New System.Windows.Forms.TabControl()
		Me.TabPage_Store = New System.Windows.Forms.TabPage()
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.Button_Store = New System.Windows.Forms.Button()
		Me.GroupBox_SavePermanent = New System.Windows.Forms.GroupBox()
		Me.CheckBox_SaveLocal = New System.Windows.Forms.CheckBox()
		Me.Panel_SavePermanent = New System.Windows.Forms.Panel()
		Me.Label_SaveFileLocation = New System.Windows.Forms.Label()
		Me.Button_SaveFile = New System.Windows.Forms.Button()
		Me.Label_StoreDescription = New System.Windows.Forms.Label()
		Me.TabPage_Download = New System.Windows.Forms.TabPage()
		Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
		Me.GroupBox_SelectSource = New System.Windows.Forms.GroupBox()
		Me.Panel_SelectFile = New System.Windows.Forms.Panel()
		Me.Label_DownloadFileLocation = New System.Windows.Forms.Label()
		Me.Button_OpenFile = New System.Windows.Forms.Button()
		Me.RadioButton_SelectFile = New System.Windows.Forms.RadioButton()
		Me.RadioButton_Temporary = New System.Windows.Forms.RadioButton()
		Me.Button_Download = New System.Windows.Forms.Button()
		Me.SaveFolderDialog_Permanent = New System.Windows.Forms.FolderBrowserDialog()
		Me.OpenFileDialog_Download = New System.Windows.Forms.OpenFileDialog()
		Me.ToolTip_Main = New System.Windows.Forms.ToolTip(Me.components)
		Me.StatusStrip_main.SuspendLayout()
		Me.MenuStrip_Main.SuspendLayout()
		Me.TabControl_Main.SuspendLayout()
		Me.TabPage_Store.SuspendLayout()
		Me.TableLayoutPanel1.SuspendLayout()
		Me.GroupBox_SavePermanent.SuspendLayout()
		Me.Panel_SavePermanent.SuspendLayout()
		Me.TabPage_Download.SuspendLayout()
		Me.TableLayoutPanel2.SuspendLayout()
		Me.GroupBox_SelectSource.SuspendLayout()
		Me.Panel_SelectFile.SuspendLayout()
		Me.SuspendLayout()
		'
		'StatusStrip_main
		'
		Me.StatusStrip_main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel_Bottom, Me.ToolStripProgressBar_Bottom})
		Me.StatusStrip_main.Location = New System.Drawing.Point(0, 233)
		Me.StatusStrip_main.Name = "StatusStrip_main"
		Me.StatusStrip_main.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
		Me.StatusStrip_main.Size = New System.Drawing.Size(235, 22)
		Me.StatusStrip_main.SizingGrip = False
		Me.StatusStrip_main.TabIndex = 2
		Me.StatusStrip_main.Text = "StatusStrip_Main"
		'
		'ToolStripStatusLabel_Bottom
		'
		Me.ToolStripStatusLabel_Bottom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Me.ToolStripStatusLabel_Bottom.Name = "ToolStripStatusLabel_Bottom"
		Me.ToolStripStatusLabel_Bottom.Size = New System.Drawing.Size(220, 17)
		Me.ToolStripStatusLabel_Bottom.Spring = True
		Me.ToolStripStatusLabel_Bottom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'ToolStripProgressBar_Bottom
		'
		Me.ToolStripProgressBar_Bottom.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
		Me.ToolStripProgressBar_Bottom.Name = "ToolStripProgressBar_Bottom"
		Me.ToolStripProgressBar_Bottom.Size = New System.Drawing.Size(100, 16)
		Me.ToolStripProgressBar_Bottom.Visible = False
		'
		'MenuStrip_Main
		'
		Me.MenuStrip_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem_Setup, Me.MenuItemInfo})
		Me.MenuStrip_Main.Location = New System.Drawing.Point(0, 0)
		Me.MenuStrip_Main.Name = "MenuStrip_Main"
		Me.MenuStrip_Main.Size = New System.Drawing.Size(235, 24)
		Me.MenuStrip_Main.TabIndex = 3
		Me.MenuStrip_Main.Text = "MenuStrip1"
		'
		'MenuItem_Setup
		'
		Me.MenuItem_Setup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem_Interface})
		Me.MenuItem_Setup.Name = "MenuItem_Setup"
		Me.MenuItem_Setup.Size = New System.Drawing.Size(49, 20)
		Me.MenuItem_Setup.Text = "Setup"
		'
		'MenuItem_Interface
		'
		Me.MenuItem_Interface.Name = "MenuItem_Interface"
		Me.MenuItem_Interface.Size = New System.Drawing.Size(129, 22)
		Me.MenuItem_Interface.Text = "Interface..."
		'
		'MenuItemInfo
		'
		Me.MenuItemInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemTempLocInfo, Me.ToolStripItem_About})
		Me.MenuItemInfo.Name = "MenuItemInfo"
		Me.MenuItemInfo.Size = New System.Drawing.Size(40, 20)
		Me.MenuItemInfo.Text = "Info"
		'
		'MenuItemTempLocInfo
		'
		Me.MenuItemTempLocInfo.Name = "MenuItemTempLocInfo"
		Me.MenuItemTempLocInfo.Size = New System.Drawing.Size(277, 22)
		Me.MenuItemTempLocInfo.Text = "Temporary File Location Information..."
		'
		'ToolStripItem_About
		'
		Me.ToolStripItem_About.Name = "ToolStripItem_About"
		Me.ToolStripItem_About.Size = New System.Drawing.Size(277, 22)
		Me.ToolStripItem_About.Text = "About EEWriter..."
		'
		'TabControl_Main
		'
		Me.TabControl_Main.Controls.Add(Me.TabPage_Store)
		Me.TabControl_Main.Controls.Add(Me.TabPage_Download)
		Me.TabControl_Main.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TabControl_Main.Location = New System.Drawing.Point(0, 24)
		Me.TabControl_Main.Name = "TabControl_Main"
		Me.TabControl_Main.SelectedIndex = 0
		Me.TabControl_Main.Size = New System.Drawing.Size(235, 209)
		Me.TabControl_Main.TabIndex = 4
		'
		'TabPage_Store
		'
		Me.TabPage_Store.Controls.Add(Me.TableLayoutPanel1)
		Me.TabPage_Store.Location = New System.Drawing.Point(4, 22)
		Me.TabPage_Store.Name = "TabPage_Store"
		Me.TabPage_Store.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage_Store.Size = New System.Drawing.Size(227, 183)
		Me.TabPage_Store.TabIndex = 0
		Me.TabPage_Store.Text = "Store"
		Me.TabPage_Store.UseVisualStyleBackColor = True
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.ColumnCount = 1
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel1.Controls.Add(Me.Button_Store, 0, 2)
		Me.TableLayoutPanel1.Controls.Add(Me.GroupBox_SavePermanent, 0, 1)
		Me.TableLayoutPanel1.Controls.Add(Me.Label_StoreDescription, 0, 0)
		Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 3
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(221, 177)
		Me.TableLayoutPanel1.TabIndex = 4
		'
		'Button_Store
		'
		Me.Button_Store.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.Button_Store.Location = New System.Drawing.Point(73, 151)
		Me.Button_Store.Name = "Button_Store"
		Me.Button_Store.Size = New System.Drawing.Size(75, 23)
		Me.Button_Store.TabIndex = 5
		Me.Button_Store.Text = "Store"
		Me.Button_Store.UseVisualStyleBackColor = True
		'
		'GroupBox_SavePermanent
		'
		Me.GroupBox_SavePermanent.Controls.Add(Me.CheckBox_SaveLocal)
		Me.GroupBox_SavePermanent.Controls.Add(Me.Panel_SavePermanent)
		Me.GroupBox_SavePermanent.Location = New System.Drawing.Point(3, 42)
		Me.GroupBox_SavePermanent.Name = "GroupBox_SavePermanent"
		Me.GroupBox_SavePermanent.Size = New System.Drawing.Size(211, 97)
		Me.GroupBox_SavePermanent.TabIndex = 3
		Me.GroupBox_SavePermanent.TabStop = False
		Me.GroupBox_SavePermanent.Text = "Elbelia intern"
		Me.GroupBox_SavePermanent.Visible = False
		'
		'CheckBox_SaveLocal
		'
		Me.CheckBox_SaveLocal.AutoSize = True
		Me.CheckBox_SaveLocal.Location = New System.Drawing.Point(6, 19)
		Me.CheckBox_SaveLocal.Name = "CheckBox_SaveLocal"
		Me.CheckBox_SaveLocal.Size = New System.Drawing.Size(111, 17)
		Me.CheckBox_SaveLocal.TabIndex = 1
		Me.CheckBox_SaveLocal.Text = "Store permanently"
		Me.CheckBox_SaveLocal.UseVisualStyleBackColor = True
		'
		'Panel_SavePermanent
		'
		Me.Panel_SavePermanent.Controls.Add(Me.Label_SaveFileLocation)
		Me.Panel_SavePermanent.Controls.Add(Me.Button_SaveFile)
		Me.Panel_SavePermanent.Enabled = False
		Me.Panel_SavePermanent.Location = New System.Drawing.Point(6, 42)
		Me.Panel_SavePermanent.Name = "Panel_SavePermanent"
		Me.Panel_SavePermanent.Size = New System.Drawing.Size(199, 50)
		Me.Panel_SavePermanent.TabIndex = 6
		'
		'Label_SaveFileLocation
		'
		Me.Label_SaveFileLocation.Location = New System.Drawing.Point(42, 0)
		Me.Label_SaveFileLocation.Name = "Label_SaveFileLocation"
		Me.Label_SaveFileLocation.Size = New System.Drawing.Size(157, 46)
		Me.Label_SaveFileLocation.TabIndex = 4
		Me.Label_SaveFileLocation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Button_SaveFile
		'
		Me.Button_SaveFile.Image = CType(resources.GetObject("Button_SaveFile.Image"), System.Drawing.Image)
		Me.Button_SaveFile.Location = New System.Drawing.Point(0, 5)
		Me.Button_SaveFile.Name = "Button_SaveFile"
		Me.Button_SaveFile.Size = New System.Drawing.Size(36, 36)
		Me.Button_SaveFile.TabIndex = 5
		Me.Button_SaveFile.UseVisualStyleBackColor = True
		'
		'Label_StoreDescription
		'
		Me.Label_StoreDescription.AutoSize = True
		Me.Label_StoreDescription.Location = New System.Drawing.Point(3, 0)
		Me.Label_StoreDescription.Name = "Label_StoreDescription"
		Me.Label_StoreDescription.Size = New System.Drawing.Size(212, 39)
		Me.Label_StoreDescription.TabIndex = 4
		Me.Label_StoreDescription.Text = "Press store to save eeprom to temporary location. To download temporary stored f" & _
	"ile switch to Download Tab."
		'
		'TabPage_Download
		'
		Me.TabPage_Download.Controls.Add(Me.TableLayoutPanel2)
		Me.TabPage_Download.Location = New System.Drawing.Point(4, 22)
		Me.TabPage_Download.Name = "TabPage_Download"
		Me.TabPage_Download.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage_Download.Size = New System.Drawing.Size(227, 183)
		Me.TabPage_Download.TabIndex = 1
		Me.TabPage_Download.Text = "Download"
		Me.TabPage_Download.UseVisualStyleBackColor = True
		'
		'TableLayoutPanel2
		'
		Me.TableLayoutPanel2.ColumnCount = 1
		Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.TableLayoutPanel2.Controls.Add(Me.GroupBox_SelectSource, 0, 0)
		Me.TableLayoutPanel2.Controls.Add(Me.Button_Download, 0, 2)
		Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
		Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
		Me.TableLayoutPanel2.RowCount = 3
		Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel2.Size = New System.Drawing.Size(221, 177)
		Me.TableLayoutPanel2.TabIndex = 2
		'
		'GroupBox_SelectSource
		'
		Me.GroupBox_SelectSource.Controls.Add(Me.Panel_SelectFile)
		Me.GroupBox_SelectSource.Controls.Add(Me.RadioButton_SelectFile)
		Me.GroupBox_SelectSource.Controls.Add(Me.RadioButton_Temporary)
		Me.GroupBox_SelectSource.Location = New System.Drawing.Point(3, 3)
		Me.GroupBox_SelectSource.Name = "GroupBox_SelectSource"
		Me.GroupBox_SelectSource.Size = New System.Drawing.Size(211, 115)
		Me.GroupBox_SelectSource.TabIndex = 1
		Me.GroupBox_SelectSource.TabStop = False
		Me.GroupBox_SelectSource.Text = "Select Eeprom File Source"
		'
		'Panel_SelectFile
		'
		Me.Panel_SelectFile.Controls.Add(Me.Label_DownloadFileLocation)
		Me.Panel_SelectFile.Controls.Add(Me.Button_OpenFile)
		Me.Panel_SelectFile.Enabled = False
		Me.Panel_SelectFile.Location = New System.Drawing.Point(6, 37)
		Me.Panel_SelectFile.Name = "Panel_SelectFile"
		Me.Panel_SelectFile.Size = New System.Drawing.Size(207, 49)
		Me.Panel_SelectFile.TabIndex = 5
		'
		'Label_DownloadFileLocation
		'
		Me.Label_DownloadFileLocation.Location = New System.Drawing.Point(43, 0)
		Me.Label_DownloadFileLocation.Name = "Label_DownloadFileLocation"
		Me.Label_DownloadFileLocation.Size = New System.Drawing.Size(159, 49)
		Me.Label_DownloadFileLocation.TabIndex = 4
		Me.Label_DownloadFileLocation.Text = "no file selected"
		Me.Label_DownloadFileLocation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Button_OpenFile
		'
		Me.Button_OpenFile.Image = CType(resources.GetObject("Button_OpenFile.Image"), System.Drawing.Image)
		Me.Button_OpenFile.Location = New System.Drawing.Point(0, 6)
		Me.Button_OpenFile.Name = "Button_OpenFile"
		Me.Button_OpenFile.Size = New System.Drawing.Size(36, 36)
		Me.Button_OpenFile.TabIndex = 3
		Me.Button_OpenFile.UseVisualStyleBackColor = True
		'
		'RadioButton_SelectFile
		'
		Me.RadioButton_SelectFile.AutoSize = True
		Me.RadioButton_SelectFile.Location = New System.Drawing.Point(6, 14)
		Me.RadioButton_SelectFile.Name = "RadioButton_SelectFile"
		Me.RadioButton_SelectFile.Size = New System.Drawing.Size(86, 17)
		Me.RadioButton_SelectFile.TabIndex = 1
		Me.RadioButton_SelectFile.Text = "Select File ..."
		Me.RadioButton_SelectFile.UseVisualStyleBackColor = True
		'
		'RadioButton_Temporary
		'
		Me.RadioButton_Temporary.AutoSize = True
		Me.RadioButton_Temporary.Checked = True
		Me.RadioButton_Temporary.Location = New System.Drawing.Point(6, 92)
		Me.RadioButton_Temporary.Name = "RadioButton_Temporary"
		Me.RadioButton_Temporary.Size = New System.Drawing.Size(119, 17)
		Me.RadioButton_Temporary.TabIndex = 2
		Me.RadioButton_Temporary.TabStop = True
		Me.RadioButton_Temporary.Text = "Temporary Location"
		Me.RadioButton_Temporary.UseVisualStyleBackColor = True
		'
		'Button_Download
		'
		Me.Button_Download.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.Button_Download.Location = New System.Drawing.Point(73, 151)
		Me.Button_Download.Name = "Button_Download"
		Me.Button_Download.Size = New System.Drawing.Size(75, 23)
		Me.Button_Download.TabIndex = 3
		Me.Button_Download.Text = "Download"
		Me.Button_Download.UseVisualStyleBackColor = True
		'
		'OpenFileDialog_Download
		'
		Me.OpenFileDialog_Download.Filter = "EEprom Files(*.p*)|*.p*"
		Me.OpenFileDialog_Download.InitialDirectory = My.MySettings.Default.OpenFile_Donwload
		Me.OpenFileDialog_Download.RestoreDirectory = True
		Me.OpenFileDialog_Download.SupportMultiDottedExtensions = True
		'
		'ToolTip_Main
		'
		Me.ToolTip_Main.AutoPopDelay = 0
		Me.ToolTip_Main.InitialDelay = 500
		Me.ToolTip_Main.ReshowDelay = 100
		'
		'EEWriter
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(235, 255)
		Me.Controls.Add(Me.TabControl_Main)
		Me.Controls.Add(Me.StatusStrip_main)
		Me.Controls.Add(Me.MenuStrip_Main)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "EEWriter"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "EEWriter Tool"
		Me.StatusStrip_main.ResumeLayout(False)
		Me.StatusStrip_main.PerformLayout()
		Me.MenuStrip_Main.ResumeLayout(False)
		Me.MenuStrip_Main.PerformLayout()
		Me.TabControl_Main.ResumeLayout(False)
		Me.TabPage_Store.ResumeLayout(False)
		Me.TableLayoutPanel1.ResumeLayout(False)
		Me.TableLayoutPanel1.PerformLayout()
		Me.GroupBox_SavePermanent.ResumeLayout(False)
		Me.GroupBox_SavePermanent.PerformLayout()
		Me.Panel_SavePermanent.ResumeLayout(False)
		Me.TabPage_Download.ResumeLayout(False)
		Me.TableLayoutPanel2.ResumeLayout(False)
		Me.GroupBox_SelectSource.ResumeLayout(False)
		Me.GroupBox_SelectSource.PerformLayout()
		Me.Panel_SelectFile.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents StatusStrip_main As System.Windows.Forms.StatusStrip
	Friend WithEvents MenuStrip_Main As System.Windows.Forms.MenuStrip
	Friend WithEvents MenuItem_Setup As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MenuItem_Interface As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents TabControl_Main As System.Windows.Forms.TabControl
	Friend WithEvents TabPage_Store As System.Windows.Forms.TabPage
	Friend WithEvents TabPage_Download As System.Windows.Forms.TabPage
	Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents GroupBox_SelectSource As System.Windows.Forms.GroupBox
	Friend WithEvents RadioButton_SelectFile As System.Windows.Forms.RadioButton
	Friend WithEvents RadioButton_Temporary As System.Windows.Forms.RadioButton
	Friend WithEvents Button_Download As System.Windows.Forms.Button
	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents GroupBox_SavePermanent As System.Windows.Forms.GroupBox
	Friend WithEvents CheckBox_SaveLocal As System.Windows.Forms.CheckBox
	Friend WithEvents Label_StoreDescription As System.Windows.Forms.Label
	Friend WithEvents Button_Store As System.Windows.Forms.Button
	Friend WithEvents Button_OpenFile As System.Windows.Forms.Button
	Friend WithEvents Label_SaveFileLocation As System.Windows.Forms.Label
	Friend WithEvents Button_SaveFile As System.Windows.Forms.Button
	Friend WithEvents Label_DownloadFileLocation As System.Windows.Forms.Label
	Friend WithEvents Panel_SelectFile As System.Windows.Forms.Panel
	Friend WithEvents Panel_SavePermanent As System.Windows.Forms.Panel
	Friend WithEvents OpenFileDialog_Download As System.Windows.Forms.OpenFileDialog
	Friend WithEvents SaveFolderDialog_Permanent As System.Windows.Forms.FolderBrowserDialog
	Friend WithEvents ToolTip_Main As System.Windows.Forms.ToolTip
	Friend WithEvents MenuItemInfo As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents MenuItemTempLocInfo As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripStatusLabel_Bottom As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar_Bottom As System.Windows.Forms.ToolStripProgressBar
	Friend WithEvents ToolStripItem_About As System.Windows.Forms.ToolStripMenuItem

End Class
