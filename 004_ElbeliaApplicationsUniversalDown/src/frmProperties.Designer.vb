<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProperties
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProperties))
        Me.TabControl_Options = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox_DownloadLocation = New System.Windows.Forms.GroupBox
        Me.CheckBox_DownloadLocation = New System.Windows.Forms.CheckBox
        Me.Button_DownloadLocation = New System.Windows.Forms.Button
        Me.TextBox_DownloadLocation = New System.Windows.Forms.TextBox
        Me.ImageList_TabIcon = New System.Windows.Forms.ImageList(Me.components)
        Me.FolderBrowserDialog_Internet = New System.Windows.Forms.FolderBrowserDialog
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Button_Cancel = New System.Windows.Forms.Button
        Me.Button_OK = New System.Windows.Forms.Button
        Me.HelpProvider_properties = New System.Windows.Forms.HelpProvider
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.TabControl_Options.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox_DownloadLocation.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl_Options
        '
        Me.TabControl_Options.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl_Options.Controls.Add(Me.TabPage1)
        Me.HelpProvider_properties.SetHelpString(Me.TabControl_Options, "General properties for the application.")
        Me.TabControl_Options.ImageList = Me.ImageList_TabIcon
        Me.TabControl_Options.Location = New System.Drawing.Point(0, 0)
        Me.TabControl_Options.Name = "TabControl_Options"
        Me.TabControl_Options.SelectedIndex = 0
        Me.HelpProvider_properties.SetShowHelp(Me.TabControl_Options, True)
        Me.TabControl_Options.Size = New System.Drawing.Size(483, 270)
        Me.TabControl_Options.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox_DownloadLocation)
        Me.TabPage1.ImageIndex = 0
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(475, 243)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox_DownloadLocation
        '
        Me.GroupBox_DownloadLocation.Controls.Add(Me.CheckBox_DownloadLocation)
        Me.GroupBox_DownloadLocation.Controls.Add(Me.Button_DownloadLocation)
        Me.GroupBox_DownloadLocation.Controls.Add(Me.TextBox_DownloadLocation)
        Me.HelpProvider_properties.SetHelpString(Me.GroupBox_DownloadLocation, "Set the location, where to save online downloaded documents.")
        Me.GroupBox_DownloadLocation.Location = New System.Drawing.Point(9, 6)
        Me.GroupBox_DownloadLocation.Name = "GroupBox_DownloadLocation"
        Me.HelpProvider_properties.SetShowHelp(Me.GroupBox_DownloadLocation, True)
        Me.GroupBox_DownloadLocation.Size = New System.Drawing.Size(456, 63)
        Me.GroupBox_DownloadLocation.TabIndex = 0
        Me.GroupBox_DownloadLocation.TabStop = False
        Me.GroupBox_DownloadLocation.Text = "Location to store Downloaded Files"
        '
        'CheckBox_DownloadLocation
        '
        Me.CheckBox_DownloadLocation.AutoSize = True
        Me.HelpProvider_properties.SetHelpString(Me.CheckBox_DownloadLocation, "Use default location, to store online downloaded Files.")
        Me.CheckBox_DownloadLocation.Location = New System.Drawing.Point(6, 19)
        Me.CheckBox_DownloadLocation.Name = "CheckBox_DownloadLocation"
        Me.HelpProvider_properties.SetShowHelp(Me.CheckBox_DownloadLocation, True)
        Me.CheckBox_DownloadLocation.Size = New System.Drawing.Size(120, 17)
        Me.CheckBox_DownloadLocation.TabIndex = 2
        Me.CheckBox_DownloadLocation.Text = "Use default location"
        Me.CheckBox_DownloadLocation.UseVisualStyleBackColor = True
        '
        'Button_DownloadLocation
        '
        Me.Button_DownloadLocation.Location = New System.Drawing.Point(410, 35)
        Me.Button_DownloadLocation.Name = "Button_DownloadLocation"
        Me.Button_DownloadLocation.Size = New System.Drawing.Size(40, 23)
        Me.Button_DownloadLocation.TabIndex = 1
        Me.Button_DownloadLocation.Text = "..."
        Me.Button_DownloadLocation.UseVisualStyleBackColor = True
        '
        'TextBox_DownloadLocation
        '
        Me.TextBox_DownloadLocation.Location = New System.Drawing.Point(6, 37)
        Me.TextBox_DownloadLocation.Name = "TextBox_DownloadLocation"
        Me.TextBox_DownloadLocation.Size = New System.Drawing.Size(398, 20)
        Me.TextBox_DownloadLocation.TabIndex = 0
        '
        'ImageList_TabIcon
        '
        Me.ImageList_TabIcon.ImageStream = CType(resources.GetObject("ImageList_TabIcon.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_TabIcon.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_TabIcon.Images.SetKeyName(0, "CP051.ico")
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Button_Cancel, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button_OK, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(290, 272)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(173, 30)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'Button_Cancel
        '
        Me.Button_Cancel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Location = New System.Drawing.Point(92, 3)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.Button_Cancel.TabIndex = 1
        Me.Button_Cancel.Text = "Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'Button_OK
        '
        Me.Button_OK.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Button_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button_OK.Location = New System.Drawing.Point(5, 3)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(75, 23)
        Me.Button_OK.TabIndex = 0
        Me.Button_OK.Text = "Ok"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.HelpProvider_properties.SetHelpString(Me.GroupBox1, "Set the location, where to save online downloaded documents.")
        Me.GroupBox1.Location = New System.Drawing.Point(9, 75)
        Me.GroupBox1.Name = "GroupBox1"
        Me.HelpProvider_properties.SetShowHelp(Me.GroupBox1, True)
        Me.GroupBox1.Size = New System.Drawing.Size(456, 39)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Logging Options"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = My.MySettings.Default.Logging_Enable
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "Logging_Enable", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.HelpProvider_properties.SetHelpString(Me.CheckBox2, "Use default location, to store online downloaded Files.")
        Me.CheckBox2.Location = New System.Drawing.Point(6, 19)
        Me.CheckBox2.Name = "CheckBox2"
        Me.HelpProvider_properties.SetShowHelp(Me.CheckBox2, True)
        Me.CheckBox2.Size = New System.Drawing.Size(100, 17)
        Me.CheckBox2.TabIndex = 3
        Me.CheckBox2.Text = "Enable Logging"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'frmProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(483, 303)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.TabControl_Options)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProperties"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmProperties"
        Me.TabControl_Options.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox_DownloadLocation.ResumeLayout(False)
        Me.GroupBox_DownloadLocation.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl_Options As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ImageList_TabIcon As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox_DownloadLocation As System.Windows.Forms.GroupBox
    Friend WithEvents Button_DownloadLocation As System.Windows.Forms.Button
    Friend WithEvents TextBox_DownloadLocation As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog_Internet As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents CheckBox_DownloadLocation As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents HelpProvider_properties As System.Windows.Forms.HelpProvider
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
End Class
