<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInterface
  Inherits System.Windows.Forms.Form

  'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

  'Wird vom Windows Form-Designer benötigt.
  Private components As System.ComponentModel.IContainer

  'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
  'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
  'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.Button_Interface_Ok = New System.Windows.Forms.Button()
    Me.Button_Interface_Cancel = New System.Windows.Forms.Button()
    Me.Panel_InterfaceSettings = New System.Windows.Forms.Panel()
    Me.GroupBox_Handshake = New System.Windows.Forms.GroupBox()
    Me.RadioButton_XonOff = New System.Windows.Forms.RadioButton()
    Me.RadioButton_Hardware = New System.Windows.Forms.RadioButton()
    Me.RadioButton_None = New System.Windows.Forms.RadioButton()
    Me.GroupBox_Baudrate = New System.Windows.Forms.GroupBox()
    Me.ComboBox_Baudrate = New System.Windows.Forms.ComboBox()
    Me.GroupBox_Settings = New System.Windows.Forms.GroupBox()
    Me.ComboBox_Stopbits = New System.Windows.Forms.ComboBox()
    Me.Label_Stopbits = New System.Windows.Forms.Label()
    Me.ComboBox_Parity = New System.Windows.Forms.ComboBox()
    Me.Label_Parity = New System.Windows.Forms.Label()
    Me.Label_Databits = New System.Windows.Forms.Label()
    Me.NumUpDown_Databits = New System.Windows.Forms.NumericUpDown()
    Me.GroupBox_Port = New System.Windows.Forms.GroupBox()
    Me.ComboBox_Port = New System.Windows.Forms.ComboBox()
    Me.Label_InterfaceSettings = New System.Windows.Forms.Label()
    Me.Label_InterfaceMonitor = New System.Windows.Forms.Label()
    Me.GroupBox_Output = New System.Windows.Forms.GroupBox()
    Me.TextBox_Output = New System.Windows.Forms.TextBox()
    Me.GroupBox_Input = New System.Windows.Forms.GroupBox()
    Me.TextBox_Input = New System.Windows.Forms.TextBox()
    Me.ErrorProvider_frmInterface = New System.Windows.Forms.ErrorProvider(Me.components)
    CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SplitContainer2.Panel1.SuspendLayout()
    Me.SplitContainer2.Panel2.SuspendLayout()
    Me.SplitContainer2.SuspendLayout()
    Me.TableLayoutPanel1.SuspendLayout()
    Me.Panel_InterfaceSettings.SuspendLayout()
    Me.GroupBox_Handshake.SuspendLayout()
    Me.GroupBox_Baudrate.SuspendLayout()
    Me.GroupBox_Settings.SuspendLayout()
    CType(Me.NumUpDown_Databits, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.GroupBox_Port.SuspendLayout()
    Me.GroupBox_Output.SuspendLayout()
    Me.GroupBox_Input.SuspendLayout()
    CType(Me.ErrorProvider_frmInterface, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'SplitContainer2
    '
    Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
    Me.SplitContainer2.IsSplitterFixed = True
    Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
    Me.SplitContainer2.Name = "SplitContainer2"
    '
    'SplitContainer2.Panel1
    '
    Me.SplitContainer2.Panel1.Controls.Add(Me.TableLayoutPanel1)
    Me.SplitContainer2.Panel1.Controls.Add(Me.Panel_InterfaceSettings)
    Me.SplitContainer2.Panel1.Controls.Add(Me.Label_InterfaceSettings)
    Me.SplitContainer2.Panel1MinSize = 400
    '
    'SplitContainer2.Panel2
    '
    Me.SplitContainer2.Panel2.BackColor = System.Drawing.SystemColors.Control
    Me.SplitContainer2.Panel2.Controls.Add(Me.Label_InterfaceMonitor)
    Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox_Output)
    Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox_Input)
    Me.SplitContainer2.Size = New System.Drawing.Size(695, 326)
    Me.SplitContainer2.SplitterDistance = 400
    Me.SplitContainer2.TabIndex = 0
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.ColumnCount = 2
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.Button_Interface_Ok, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.Button_Interface_Cancel, 1, 0)
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(95, 276)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 1
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(156, 32)
    Me.TableLayoutPanel1.TabIndex = 21
    '
    'Button_Interface_Ok
    '
    Me.Button_Interface_Ok.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.Button_Interface_Ok.Location = New System.Drawing.Point(5, 3)
    Me.Button_Interface_Ok.Name = "Button_Interface_Ok"
    Me.Button_Interface_Ok.Size = New System.Drawing.Size(68, 24)
    Me.Button_Interface_Ok.TabIndex = 2
    Me.Button_Interface_Ok.Text = "OK"
    Me.Button_Interface_Ok.UseVisualStyleBackColor = True
    '
    'Button_Interface_Cancel
    '
    Me.Button_Interface_Cancel.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.Button_Interface_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Button_Interface_Cancel.Location = New System.Drawing.Point(83, 3)
    Me.Button_Interface_Cancel.Name = "Button_Interface_Cancel"
    Me.Button_Interface_Cancel.Size = New System.Drawing.Size(68, 24)
    Me.Button_Interface_Cancel.TabIndex = 0
    Me.Button_Interface_Cancel.Text = "Cancel"
    Me.Button_Interface_Cancel.UseVisualStyleBackColor = True
    '
    'Panel_InterfaceSettings
    '
    Me.Panel_InterfaceSettings.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.Panel_InterfaceSettings.Controls.Add(Me.GroupBox_Handshake)
    Me.Panel_InterfaceSettings.Controls.Add(Me.GroupBox_Baudrate)
    Me.Panel_InterfaceSettings.Controls.Add(Me.GroupBox_Settings)
    Me.Panel_InterfaceSettings.Controls.Add(Me.GroupBox_Port)
    Me.Panel_InterfaceSettings.Location = New System.Drawing.Point(37, 60)
    Me.Panel_InterfaceSettings.Name = "Panel_InterfaceSettings"
    Me.Panel_InterfaceSettings.Size = New System.Drawing.Size(323, 198)
    Me.Panel_InterfaceSettings.TabIndex = 20
    '
    'GroupBox_Handshake
    '
    Me.GroupBox_Handshake.Controls.Add(Me.RadioButton_XonOff)
    Me.GroupBox_Handshake.Controls.Add(Me.RadioButton_Hardware)
    Me.GroupBox_Handshake.Controls.Add(Me.RadioButton_None)
    Me.GroupBox_Handshake.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.GroupBox_Handshake.Location = New System.Drawing.Point(163, 73)
    Me.GroupBox_Handshake.Name = "GroupBox_Handshake"
    Me.GroupBox_Handshake.Size = New System.Drawing.Size(152, 118)
    Me.GroupBox_Handshake.TabIndex = 6
    Me.GroupBox_Handshake.TabStop = False
    Me.GroupBox_Handshake.Text = "Handshake"
    '
    'RadioButton_XonOff
    '
    Me.RadioButton_XonOff.AutoSize = True
    Me.RadioButton_XonOff.Location = New System.Drawing.Point(29, 87)
    Me.RadioButton_XonOff.Name = "RadioButton_XonOff"
    Me.RadioButton_XonOff.Size = New System.Drawing.Size(68, 17)
    Me.RadioButton_XonOff.TabIndex = 2
    Me.RadioButton_XonOff.Text = "Xon/Xoff"
    Me.RadioButton_XonOff.UseVisualStyleBackColor = True
    '
    'RadioButton_Hardware
    '
    Me.RadioButton_Hardware.AutoSize = True
    Me.RadioButton_Hardware.Location = New System.Drawing.Point(29, 53)
    Me.RadioButton_Hardware.Name = "RadioButton_Hardware"
    Me.RadioButton_Hardware.Size = New System.Drawing.Size(71, 17)
    Me.RadioButton_Hardware.TabIndex = 1
    Me.RadioButton_Hardware.Text = "Hardware"
    Me.RadioButton_Hardware.UseVisualStyleBackColor = True
    '
    'RadioButton_None
    '
    Me.RadioButton_None.AutoSize = True
    Me.RadioButton_None.Checked = True
    Me.RadioButton_None.Location = New System.Drawing.Point(29, 23)
    Me.RadioButton_None.Name = "RadioButton_None"
    Me.RadioButton_None.Size = New System.Drawing.Size(51, 17)
    Me.RadioButton_None.TabIndex = 0
    Me.RadioButton_None.TabStop = True
    Me.RadioButton_None.Text = "None"
    Me.RadioButton_None.UseVisualStyleBackColor = True
    '
    'GroupBox_Baudrate
    '
    Me.GroupBox_Baudrate.Controls.Add(Me.ComboBox_Baudrate)
    Me.GroupBox_Baudrate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.GroupBox_Baudrate.Location = New System.Drawing.Point(163, 3)
    Me.GroupBox_Baudrate.Name = "GroupBox_Baudrate"
    Me.GroupBox_Baudrate.Size = New System.Drawing.Size(152, 65)
    Me.GroupBox_Baudrate.TabIndex = 7
    Me.GroupBox_Baudrate.TabStop = False
    Me.GroupBox_Baudrate.Text = "Baudrate"
    '
    'ComboBox_Baudrate
    '
    Me.ComboBox_Baudrate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboBox_Baudrate.FormattingEnabled = True
    Me.ComboBox_Baudrate.Location = New System.Drawing.Point(30, 25)
    Me.ComboBox_Baudrate.Name = "ComboBox_Baudrate"
    Me.ComboBox_Baudrate.Size = New System.Drawing.Size(97, 21)
    Me.ComboBox_Baudrate.TabIndex = 0
    '
    'GroupBox_Settings
    '
    Me.GroupBox_Settings.Controls.Add(Me.ComboBox_Stopbits)
    Me.GroupBox_Settings.Controls.Add(Me.Label_Stopbits)
    Me.GroupBox_Settings.Controls.Add(Me.ComboBox_Parity)
    Me.GroupBox_Settings.Controls.Add(Me.Label_Parity)
    Me.GroupBox_Settings.Controls.Add(Me.Label_Databits)
    Me.GroupBox_Settings.Controls.Add(Me.NumUpDown_Databits)
    Me.GroupBox_Settings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.GroupBox_Settings.Location = New System.Drawing.Point(3, 73)
    Me.GroupBox_Settings.Name = "GroupBox_Settings"
    Me.GroupBox_Settings.Size = New System.Drawing.Size(154, 118)
    Me.GroupBox_Settings.TabIndex = 15
    Me.GroupBox_Settings.TabStop = False
    Me.GroupBox_Settings.Text = "Settings"
    '
    'ComboBox_Stopbits
    '
    Me.ComboBox_Stopbits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboBox_Stopbits.FormattingEnabled = True
    Me.ComboBox_Stopbits.Items.AddRange(New Object() {"One", "Two"})
    Me.ComboBox_Stopbits.Location = New System.Drawing.Point(77, 87)
    Me.ComboBox_Stopbits.Name = "ComboBox_Stopbits"
    Me.ComboBox_Stopbits.Size = New System.Drawing.Size(60, 21)
    Me.ComboBox_Stopbits.TabIndex = 0
    '
    'Label_Stopbits
    '
    Me.Label_Stopbits.AutoSize = True
    Me.Label_Stopbits.Location = New System.Drawing.Point(26, 89)
    Me.Label_Stopbits.Name = "Label_Stopbits"
    Me.Label_Stopbits.Size = New System.Drawing.Size(45, 13)
    Me.Label_Stopbits.TabIndex = 4
    Me.Label_Stopbits.Text = "Stopbits"
    '
    'ComboBox_Parity
    '
    Me.ComboBox_Parity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboBox_Parity.FormattingEnabled = True
    Me.ComboBox_Parity.Items.AddRange(New Object() {"None", "Even", "Odd"})
    Me.ComboBox_Parity.Location = New System.Drawing.Point(77, 52)
    Me.ComboBox_Parity.Name = "ComboBox_Parity"
    Me.ComboBox_Parity.Size = New System.Drawing.Size(60, 21)
    Me.ComboBox_Parity.TabIndex = 4
    '
    'Label_Parity
    '
    Me.Label_Parity.AutoSize = True
    Me.Label_Parity.Location = New System.Drawing.Point(26, 58)
    Me.Label_Parity.Name = "Label_Parity"
    Me.Label_Parity.Size = New System.Drawing.Size(33, 13)
    Me.Label_Parity.TabIndex = 3
    Me.Label_Parity.Text = "Parity"
    '
    'Label_Databits
    '
    Me.Label_Databits.AutoSize = True
    Me.Label_Databits.Location = New System.Drawing.Point(26, 25)
    Me.Label_Databits.Name = "Label_Databits"
    Me.Label_Databits.Size = New System.Drawing.Size(46, 13)
    Me.Label_Databits.TabIndex = 2
    Me.Label_Databits.Text = "Databits"
    '
    'NumUpDown_Databits
    '
    Me.NumUpDown_Databits.Location = New System.Drawing.Point(98, 23)
    Me.NumUpDown_Databits.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
    Me.NumUpDown_Databits.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
    Me.NumUpDown_Databits.Name = "NumUpDown_Databits"
    Me.NumUpDown_Databits.Size = New System.Drawing.Size(39, 20)
    Me.NumUpDown_Databits.TabIndex = 3
    Me.NumUpDown_Databits.Value = New Decimal(New Integer() {8, 0, 0, 0})
    '
    'GroupBox_Port
    '
    Me.GroupBox_Port.Controls.Add(Me.ComboBox_Port)
    Me.GroupBox_Port.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
    Me.GroupBox_Port.Location = New System.Drawing.Point(3, 3)
    Me.GroupBox_Port.Name = "GroupBox_Port"
    Me.GroupBox_Port.Size = New System.Drawing.Size(154, 65)
    Me.GroupBox_Port.TabIndex = 6
    Me.GroupBox_Port.TabStop = False
    Me.GroupBox_Port.Text = "Port"
    '
    'ComboBox_Port
    '
    Me.ComboBox_Port.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboBox_Port.Location = New System.Drawing.Point(29, 25)
    Me.ComboBox_Port.Name = "ComboBox_Port"
    Me.ComboBox_Port.Size = New System.Drawing.Size(97, 21)
    Me.ComboBox_Port.TabIndex = 0
    '
    'Label_InterfaceSettings
    '
    Me.Label_InterfaceSettings.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.Label_InterfaceSettings.AutoSize = True
    Me.Label_InterfaceSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label_InterfaceSettings.Location = New System.Drawing.Point(166, 15)
    Me.Label_InterfaceSettings.Name = "Label_InterfaceSettings"
    Me.Label_InterfaceSettings.Size = New System.Drawing.Size(64, 16)
    Me.Label_InterfaceSettings.TabIndex = 3
    Me.Label_InterfaceSettings.Text = "Settings"
    Me.Label_InterfaceSettings.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'Label_InterfaceMonitor
    '
    Me.Label_InterfaceMonitor.AutoSize = True
    Me.Label_InterfaceMonitor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label_InterfaceMonitor.Location = New System.Drawing.Point(110, 15)
    Me.Label_InterfaceMonitor.Name = "Label_InterfaceMonitor"
    Me.Label_InterfaceMonitor.Size = New System.Drawing.Size(59, 16)
    Me.Label_InterfaceMonitor.TabIndex = 22
    Me.Label_InterfaceMonitor.Text = "Monitor"
    Me.Label_InterfaceMonitor.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'GroupBox_Output
    '
    Me.GroupBox_Output.Controls.Add(Me.TextBox_Output)
    Me.GroupBox_Output.Location = New System.Drawing.Point(3, 86)
    Me.GroupBox_Output.Name = "GroupBox_Output"
    Me.GroupBox_Output.Size = New System.Drawing.Size(273, 231)
    Me.GroupBox_Output.TabIndex = 1
    Me.GroupBox_Output.TabStop = False
    Me.GroupBox_Output.Text = "Output"
    '
    'TextBox_Output
    '
    Me.TextBox_Output.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TextBox_Output.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TextBox_Output.Location = New System.Drawing.Point(3, 16)
    Me.TextBox_Output.Multiline = True
    Me.TextBox_Output.Name = "TextBox_Output"
    Me.TextBox_Output.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.TextBox_Output.Size = New System.Drawing.Size(267, 212)
    Me.TextBox_Output.TabIndex = 0
    Me.TextBox_Output.TabStop = False
    '
    'GroupBox_Input
    '
    Me.GroupBox_Input.Controls.Add(Me.TextBox_Input)
    Me.GroupBox_Input.Location = New System.Drawing.Point(3, 38)
    Me.GroupBox_Input.Name = "GroupBox_Input"
    Me.GroupBox_Input.Size = New System.Drawing.Size(273, 40)
    Me.GroupBox_Input.TabIndex = 0
    Me.GroupBox_Input.TabStop = False
    Me.GroupBox_Input.Text = "Input"
    '
    'TextBox_Input
    '
    Me.TextBox_Input.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
    Me.TextBox_Input.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
    Me.TextBox_Input.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TextBox_Input.Location = New System.Drawing.Point(3, 16)
    Me.TextBox_Input.Name = "TextBox_Input"
    Me.TextBox_Input.Size = New System.Drawing.Size(267, 20)
    Me.TextBox_Input.TabIndex = 0
    '
    'ErrorProvider_frmInterface
    '
    Me.ErrorProvider_frmInterface.ContainerControl = Me
    '
    'frmInterface
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.White
    Me.CancelButton = Me.Button_Interface_Cancel
    Me.ClientSize = New System.Drawing.Size(695, 326)
    Me.Controls.Add(Me.SplitContainer2)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmInterface"
    Me.ShowInTaskbar = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "frmInterface"
    Me.SplitContainer2.Panel1.ResumeLayout(False)
    Me.SplitContainer2.Panel1.PerformLayout()
    Me.SplitContainer2.Panel2.ResumeLayout(False)
    Me.SplitContainer2.Panel2.PerformLayout()
    CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SplitContainer2.ResumeLayout(False)
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.Panel_InterfaceSettings.ResumeLayout(False)
    Me.GroupBox_Handshake.ResumeLayout(False)
    Me.GroupBox_Handshake.PerformLayout()
    Me.GroupBox_Baudrate.ResumeLayout(False)
    Me.GroupBox_Settings.ResumeLayout(False)
    Me.GroupBox_Settings.PerformLayout()
    CType(Me.NumUpDown_Databits, System.ComponentModel.ISupportInitialize).EndInit()
    Me.GroupBox_Port.ResumeLayout(False)
    Me.GroupBox_Output.ResumeLayout(False)
    Me.GroupBox_Output.PerformLayout()
    Me.GroupBox_Input.ResumeLayout(False)
    Me.GroupBox_Input.PerformLayout()
    CType(Me.ErrorProvider_frmInterface, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
  Friend WithEvents Button_Interface_Cancel As System.Windows.Forms.Button
  Friend WithEvents Button_Interface_Ok As System.Windows.Forms.Button
  Friend WithEvents Panel_InterfaceSettings As System.Windows.Forms.Panel
  Friend WithEvents GroupBox_Handshake As System.Windows.Forms.GroupBox
  Friend WithEvents RadioButton_XonOff As System.Windows.Forms.RadioButton
  Friend WithEvents RadioButton_Hardware As System.Windows.Forms.RadioButton
  Friend WithEvents RadioButton_None As System.Windows.Forms.RadioButton
  Friend WithEvents GroupBox_Baudrate As System.Windows.Forms.GroupBox
  Friend WithEvents ComboBox_Baudrate As System.Windows.Forms.ComboBox
  Friend WithEvents GroupBox_Settings As System.Windows.Forms.GroupBox
  Friend WithEvents Label_Stopbits As System.Windows.Forms.Label
  Friend WithEvents ComboBox_Parity As System.Windows.Forms.ComboBox
  Friend WithEvents Label_Parity As System.Windows.Forms.Label
  Friend WithEvents Label_Databits As System.Windows.Forms.Label
  Friend WithEvents NumUpDown_Databits As System.Windows.Forms.NumericUpDown
  Friend WithEvents GroupBox_Port As System.Windows.Forms.GroupBox
  Friend WithEvents ComboBox_Port As System.Windows.Forms.ComboBox
  Friend WithEvents Label_InterfaceSettings As System.Windows.Forms.Label
  Friend WithEvents Label_InterfaceMonitor As System.Windows.Forms.Label
  Friend WithEvents GroupBox_Output As System.Windows.Forms.GroupBox
  Friend WithEvents TextBox_Output As System.Windows.Forms.TextBox
  Friend WithEvents GroupBox_Input As System.Windows.Forms.GroupBox
  Friend WithEvents TextBox_Input As System.Windows.Forms.TextBox
  Friend WithEvents ComboBox_Stopbits As System.Windows.Forms.ComboBox
  Friend WithEvents ErrorProvider_frmInterface As System.Windows.Forms.ErrorProvider
  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
