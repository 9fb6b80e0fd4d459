<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlBalanceTypSelection
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.TabControl_Selection = New System.Windows.Forms.TabControl()
        Me.TabPage_Processor = New System.Windows.Forms.TabPage()
        Me.SplitContainer_Processor = New System.Windows.Forms.SplitContainer()
        Me.GroupBox_SelectProcessor = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel_Selection = New System.Windows.Forms.TableLayoutPanel()
        Me.RadioButton_V850 = New System.Windows.Forms.RadioButton()
        Me.RadioButton_rx = New System.Windows.Forms.RadioButton()
        Me.RadioButton_51 = New System.Windows.Forms.RadioButton()
        Me.RadioButton_161 = New System.Windows.Forms.RadioButton()
        Me.Label_ProcessorText = New System.Windows.Forms.Label()
        Me.Label_Processor_InfoTitle = New System.Windows.Forms.Label()
        Me.TabPage_Options = New System.Windows.Forms.TabPage()
        Me.Panel_Loadcell = New System.Windows.Forms.Panel()
        Me.CheckBox_Loadcell = New System.Windows.Forms.CheckBox()
        Me.Label_Loadcell = New System.Windows.Forms.Label()
        Me.Panel_HeatingUnit = New System.Windows.Forms.Panel()
        Me.CheckBox_HeatingUnit = New System.Windows.Forms.CheckBox()
        Me.Label_HeatingUnit = New System.Windows.Forms.Label()
        Me.Panel_SlideIn = New System.Windows.Forms.Panel()
        Me.GroupBox_SlideInFrequency = New System.Windows.Forms.GroupBox()
        Me.RadioButton_20mhz = New System.Windows.Forms.RadioButton()
        Me.RadioButton_10mhz = New System.Windows.Forms.RadioButton()
        Me.CheckBox_SlideIn = New System.Windows.Forms.CheckBox()
        Me.Label_SlideIn = New System.Windows.Forms.Label()
        Me.Panel_Draftshield = New System.Windows.Forms.Panel()
        Me.CheckBox_Draftshield = New System.Windows.Forms.CheckBox()
        Me.Label_Draftshield = New System.Windows.Forms.Label()
        Me.TabControl_Selection.SuspendLayout()
        Me.TabPage_Processor.SuspendLayout()
        CType(Me.SplitContainer_Processor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer_Processor.Panel1.SuspendLayout()
        Me.SplitContainer_Processor.Panel2.SuspendLayout()
        Me.SplitContainer_Processor.SuspendLayout()
        Me.GroupBox_SelectProcessor.SuspendLayout()
        Me.TableLayoutPanel_Selection.SuspendLayout()
        Me.TabPage_Options.SuspendLayout()
        Me.Panel_Loadcell.SuspendLayout()
        Me.Panel_HeatingUnit.SuspendLayout()
        Me.Panel_SlideIn.SuspendLayout()
        Me.GroupBox_SlideInFrequency.SuspendLayout()
        Me.Panel_Draftshield.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl_Selection
        '
        Me.TabControl_Selection.Controls.Add(Me.TabPage_Processor)
        Me.TabControl_Selection.Controls.Add(Me.TabPage_Options)
        Me.TabControl_Selection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl_Selection.HotTrack = True
        Me.TabControl_Selection.ItemSize = New System.Drawing.Size(92, 18)
        Me.TabControl_Selection.Location = New System.Drawing.Point(0, 0)
        Me.TabControl_Selection.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl_Selection.Name = "TabControl_Selection"
        Me.TabControl_Selection.SelectedIndex = 0
        Me.TabControl_Selection.Size = New System.Drawing.Size(197, 280)
        Me.TabControl_Selection.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl_Selection.TabIndex = 0
        '
        'TabPage_Processor
        '
        Me.TabPage_Processor.BackColor = System.Drawing.Color.Transparent
        Me.TabPage_Processor.Controls.Add(Me.SplitContainer_Processor)
        Me.TabPage_Processor.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Processor.Margin = New System.Windows.Forms.Padding(0)
        Me.TabPage_Processor.Name = "TabPage_Processor"
        Me.TabPage_Processor.Size = New System.Drawing.Size(189, 254)
        Me.TabPage_Processor.TabIndex = 0
        Me.TabPage_Processor.Text = "Processor"
        Me.TabPage_Processor.UseVisualStyleBackColor = True
        '
        'SplitContainer_Processor
        '
        Me.SplitContainer_Processor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer_Processor.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer_Processor.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer_Processor.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer_Processor.Name = "SplitContainer_Processor"
        Me.SplitContainer_Processor.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer_Processor.Panel1
        '
        Me.SplitContainer_Processor.Panel1.Controls.Add(Me.GroupBox_SelectProcessor)
        '
        'SplitContainer_Processor.Panel2
        '
        Me.SplitContainer_Processor.Panel2.Controls.Add(Me.Label_ProcessorText)
        Me.SplitContainer_Processor.Panel2.Controls.Add(Me.Label_Processor_InfoTitle)
        Me.SplitContainer_Processor.Size = New System.Drawing.Size(189, 254)
        Me.SplitContainer_Processor.SplitterDistance = 150
        Me.SplitContainer_Processor.TabIndex = 0
        '
        'GroupBox_SelectProcessor
        '
        Me.GroupBox_SelectProcessor.Controls.Add(Me.TableLayoutPanel_Selection)
        Me.GroupBox_SelectProcessor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox_SelectProcessor.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox_SelectProcessor.Name = "GroupBox_SelectProcessor"
        Me.GroupBox_SelectProcessor.Size = New System.Drawing.Size(189, 150)
        Me.GroupBox_SelectProcessor.TabIndex = 0
        Me.GroupBox_SelectProcessor.TabStop = False
        Me.GroupBox_SelectProcessor.Text = "Select Processor Typ"
        '
        'TableLayoutPanel_Selection
        '
        Me.TableLayoutPanel_Selection.ColumnCount = 1
        Me.TableLayoutPanel_Selection.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_Selection.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel_Selection.Controls.Add(Me.RadioButton_V850, 0, 0)
        Me.TableLayoutPanel_Selection.Controls.Add(Me.RadioButton_rx, 0, 3)
        Me.TableLayoutPanel_Selection.Controls.Add(Me.RadioButton_51, 0, 1)
        Me.TableLayoutPanel_Selection.Controls.Add(Me.RadioButton_161, 0, 2)
        Me.TableLayoutPanel_Selection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel_Selection.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel_Selection.Name = "TableLayoutPanel_Selection"
        Me.TableLayoutPanel_Selection.RowCount = 4
        Me.TableLayoutPanel_Selection.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel_Selection.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel_Selection.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel_Selection.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel_Selection.Size = New System.Drawing.Size(183, 131)
        Me.TableLayoutPanel_Selection.TabIndex = 4
        '
        'RadioButton_V850
        '
        Me.RadioButton_V850.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.RadioButton_V850.AutoSize = True
        Me.RadioButton_V850.Checked = True
        Me.RadioButton_V850.Location = New System.Drawing.Point(6, 7)
        Me.RadioButton_V850.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.RadioButton_V850.Name = "RadioButton_V850"
        Me.RadioButton_V850.Size = New System.Drawing.Size(50, 17)
        Me.RadioButton_V850.TabIndex = 0
        Me.RadioButton_V850.TabStop = True
        Me.RadioButton_V850.Text = "V850"
        Me.RadioButton_V850.UseVisualStyleBackColor = True
        '
        'RadioButton_rx
        '
        Me.RadioButton_rx.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.RadioButton_rx.AutoSize = True
        Me.RadioButton_rx.Location = New System.Drawing.Point(6, 105)
        Me.RadioButton_rx.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.RadioButton_rx.Name = "RadioButton_rx"
        Me.RadioButton_rx.Size = New System.Drawing.Size(58, 17)
        Me.RadioButton_rx.TabIndex = 3
        Me.RadioButton_rx.Text = "RX630"
        Me.RadioButton_rx.UseVisualStyleBackColor = True
        '
        'RadioButton_51
        '
        Me.RadioButton_51.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.RadioButton_51.AutoSize = True
        Me.RadioButton_51.Location = New System.Drawing.Point(6, 39)
        Me.RadioButton_51.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.RadioButton_51.Name = "RadioButton_51"
        Me.RadioButton_51.Size = New System.Drawing.Size(46, 17)
        Me.RadioButton_51.TabIndex = 1
        Me.RadioButton_51.Text = "51er"
        Me.RadioButton_51.UseVisualStyleBackColor = True
        '
        'RadioButton_161
        '
        Me.RadioButton_161.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.RadioButton_161.AutoSize = True
        Me.RadioButton_161.Location = New System.Drawing.Point(6, 71)
        Me.RadioButton_161.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.RadioButton_161.Name = "RadioButton_161"
        Me.RadioButton_161.Size = New System.Drawing.Size(52, 17)
        Me.RadioButton_161.TabIndex = 2
        Me.RadioButton_161.Text = "161er"
        Me.RadioButton_161.UseVisualStyleBackColor = True
        '
        'Label_ProcessorText
        '
        Me.Label_ProcessorText.Location = New System.Drawing.Point(3, 35)
        Me.Label_ProcessorText.Name = "Label_ProcessorText"
        Me.Label_ProcessorText.Size = New System.Drawing.Size(168, 51)
        Me.Label_ProcessorText.TabIndex = 1
        '
        'Label_Processor_InfoTitle
        '
        Me.Label_Processor_InfoTitle.AutoSize = True
        Me.Label_Processor_InfoTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Processor_InfoTitle.Location = New System.Drawing.Point(3, 9)
        Me.Label_Processor_InfoTitle.Name = "Label_Processor_InfoTitle"
        Me.Label_Processor_InfoTitle.Size = New System.Drawing.Size(33, 16)
        Me.Label_Processor_InfoTitle.TabIndex = 0
        Me.Label_Processor_InfoTitle.Text = "Info"
        '
        'TabPage_Options
        '
        Me.TabPage_Options.BackColor = System.Drawing.Color.Transparent
        Me.TabPage_Options.Controls.Add(Me.Panel_Loadcell)
        Me.TabPage_Options.Controls.Add(Me.Panel_HeatingUnit)
        Me.TabPage_Options.Controls.Add(Me.Panel_SlideIn)
        Me.TabPage_Options.Controls.Add(Me.Panel_Draftshield)
        Me.TabPage_Options.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Options.Margin = New System.Windows.Forms.Padding(0)
        Me.TabPage_Options.Name = "TabPage_Options"
        Me.TabPage_Options.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Options.Size = New System.Drawing.Size(189, 254)
        Me.TabPage_Options.TabIndex = 1
        Me.TabPage_Options.Text = "Options"
        Me.TabPage_Options.UseVisualStyleBackColor = True
        '
        'Panel_Loadcell
        '
        Me.Panel_Loadcell.Controls.Add(Me.CheckBox_Loadcell)
        Me.Panel_Loadcell.Controls.Add(Me.Label_Loadcell)
        Me.Panel_Loadcell.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Loadcell.Location = New System.Drawing.Point(3, 197)
        Me.Panel_Loadcell.Name = "Panel_Loadcell"
        Me.Panel_Loadcell.Size = New System.Drawing.Size(183, 58)
        Me.Panel_Loadcell.TabIndex = 11
        '
        'CheckBox_Loadcell
        '
        Me.CheckBox_Loadcell.AutoSize = True
        Me.CheckBox_Loadcell.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_Loadcell.Location = New System.Drawing.Point(10, 4)
        Me.CheckBox_Loadcell.Name = "CheckBox_Loadcell"
        Me.CheckBox_Loadcell.Size = New System.Drawing.Size(81, 19)
        Me.CheckBox_Loadcell.TabIndex = 0
        Me.CheckBox_Loadcell.Text = "Loadcell"
        Me.CheckBox_Loadcell.UseVisualStyleBackColor = True
        '
        'Label_Loadcell
        '
        Me.Label_Loadcell.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Loadcell.Location = New System.Drawing.Point(27, 21)
        Me.Label_Loadcell.Name = "Label_Loadcell"
        Me.Label_Loadcell.Size = New System.Drawing.Size(143, 24)
        Me.Label_Loadcell.TabIndex = 1
        Me.Label_Loadcell.Text = "Available on all Terminal Devices."
        '
        'Panel_HeatingUnit
        '
        Me.Panel_HeatingUnit.Controls.Add(Me.CheckBox_HeatingUnit)
        Me.Panel_HeatingUnit.Controls.Add(Me.Label_HeatingUnit)
        Me.Panel_HeatingUnit.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_HeatingUnit.Location = New System.Drawing.Point(3, 146)
        Me.Panel_HeatingUnit.Name = "Panel_HeatingUnit"
        Me.Panel_HeatingUnit.Size = New System.Drawing.Size(183, 51)
        Me.Panel_HeatingUnit.TabIndex = 10
        '
        'CheckBox_HeatingUnit
        '
        Me.CheckBox_HeatingUnit.AutoSize = True
        Me.CheckBox_HeatingUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_HeatingUnit.Location = New System.Drawing.Point(10, 4)
        Me.CheckBox_HeatingUnit.Name = "CheckBox_HeatingUnit"
        Me.CheckBox_HeatingUnit.Size = New System.Drawing.Size(106, 19)
        Me.CheckBox_HeatingUnit.TabIndex = 0
        Me.CheckBox_HeatingUnit.Text = "Heating Unit"
        Me.CheckBox_HeatingUnit.UseVisualStyleBackColor = True
        '
        'Label_HeatingUnit
        '
        Me.Label_HeatingUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_HeatingUnit.Location = New System.Drawing.Point(27, 21)
        Me.Label_HeatingUnit.Name = "Label_HeatingUnit"
        Me.Label_HeatingUnit.Size = New System.Drawing.Size(143, 14)
        Me.Label_HeatingUnit.TabIndex = 1
        Me.Label_HeatingUnit.Text = "Available on XM50 and EM120."
        '
        'Panel_SlideIn
        '
        Me.Panel_SlideIn.Controls.Add(Me.GroupBox_SlideInFrequency)
        Me.Panel_SlideIn.Controls.Add(Me.CheckBox_SlideIn)
        Me.Panel_SlideIn.Controls.Add(Me.Label_SlideIn)
        Me.Panel_SlideIn.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_SlideIn.Location = New System.Drawing.Point(3, 53)
        Me.Panel_SlideIn.Name = "Panel_SlideIn"
        Me.Panel_SlideIn.Size = New System.Drawing.Size(183, 93)
        Me.Panel_SlideIn.TabIndex = 9
        '
        'GroupBox_SlideInFrequency
        '
        Me.GroupBox_SlideInFrequency.Controls.Add(Me.RadioButton_20mhz)
        Me.GroupBox_SlideInFrequency.Controls.Add(Me.RadioButton_10mhz)
        Me.GroupBox_SlideInFrequency.Location = New System.Drawing.Point(3, 38)
        Me.GroupBox_SlideInFrequency.Name = "GroupBox_SlideInFrequency"
        Me.GroupBox_SlideInFrequency.Size = New System.Drawing.Size(167, 36)
        Me.GroupBox_SlideInFrequency.TabIndex = 2
        Me.GroupBox_SlideInFrequency.TabStop = False
        Me.GroupBox_SlideInFrequency.Text = "Frequency"
        '
        'RadioButton_20mhz
        '
        Me.RadioButton_20mhz.AutoSize = True
        Me.RadioButton_20mhz.Location = New System.Drawing.Point(102, 13)
        Me.RadioButton_20mhz.Name = "RadioButton_20mhz"
        Me.RadioButton_20mhz.Size = New System.Drawing.Size(59, 17)
        Me.RadioButton_20mhz.TabIndex = 1
        Me.RadioButton_20mhz.TabStop = True
        Me.RadioButton_20mhz.Text = "20MHz"
        Me.RadioButton_20mhz.UseVisualStyleBackColor = True
        '
        'RadioButton_10mhz
        '
        Me.RadioButton_10mhz.AutoSize = True
        Me.RadioButton_10mhz.Checked = True
        Me.RadioButton_10mhz.Location = New System.Drawing.Point(7, 13)
        Me.RadioButton_10mhz.Name = "RadioButton_10mhz"
        Me.RadioButton_10mhz.Size = New System.Drawing.Size(59, 17)
        Me.RadioButton_10mhz.TabIndex = 0
        Me.RadioButton_10mhz.TabStop = True
        Me.RadioButton_10mhz.Text = "10MHz"
        Me.RadioButton_10mhz.UseVisualStyleBackColor = True
        '
        'CheckBox_SlideIn
        '
        Me.CheckBox_SlideIn.AutoSize = True
        Me.CheckBox_SlideIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_SlideIn.Location = New System.Drawing.Point(10, 4)
        Me.CheckBox_SlideIn.Name = "CheckBox_SlideIn"
        Me.CheckBox_SlideIn.Size = New System.Drawing.Size(71, 19)
        Me.CheckBox_SlideIn.TabIndex = 0
        Me.CheckBox_SlideIn.Text = "SlideIn"
        Me.CheckBox_SlideIn.UseVisualStyleBackColor = True
        '
        'Label_SlideIn
        '
        Me.Label_SlideIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SlideIn.Location = New System.Drawing.Point(27, 21)
        Me.Label_SlideIn.Name = "Label_SlideIn"
        Me.Label_SlideIn.Size = New System.Drawing.Size(143, 14)
        Me.Label_SlideIn.TabIndex = 1
        Me.Label_SlideIn.Text = "Available on EP Devices."
        '
        'Panel_Draftshield
        '
        Me.Panel_Draftshield.Controls.Add(Me.CheckBox_Draftshield)
        Me.Panel_Draftshield.Controls.Add(Me.Label_Draftshield)
        Me.Panel_Draftshield.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Draftshield.Location = New System.Drawing.Point(3, 3)
        Me.Panel_Draftshield.Name = "Panel_Draftshield"
        Me.Panel_Draftshield.Size = New System.Drawing.Size(183, 50)
        Me.Panel_Draftshield.TabIndex = 8
        '
        'CheckBox_Draftshield
        '
        Me.CheckBox_Draftshield.AutoSize = True
        Me.CheckBox_Draftshield.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_Draftshield.Location = New System.Drawing.Point(10, 4)
        Me.CheckBox_Draftshield.Name = "CheckBox_Draftshield"
        Me.CheckBox_Draftshield.Size = New System.Drawing.Size(96, 19)
        Me.CheckBox_Draftshield.TabIndex = 0
        Me.CheckBox_Draftshield.Text = "Draftshield"
        Me.CheckBox_Draftshield.UseVisualStyleBackColor = True
        '
        'Label_Draftshield
        '
        Me.Label_Draftshield.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Draftshield.Location = New System.Drawing.Point(27, 21)
        Me.Label_Draftshield.Name = "Label_Draftshield"
        Me.Label_Draftshield.Size = New System.Drawing.Size(143, 14)
        Me.Label_Draftshield.TabIndex = 1
        Me.Label_Draftshield.Text = "Available on EP Devices."
        '
        'CtrlBalanceTypSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.TabControl_Selection)
        Me.Name = "CtrlBalanceTypSelection"
        Me.Size = New System.Drawing.Size(197, 280)
        Me.TabControl_Selection.ResumeLayout(False)
        Me.TabPage_Processor.ResumeLayout(False)
        Me.SplitContainer_Processor.Panel1.ResumeLayout(False)
        Me.SplitContainer_Processor.Panel2.ResumeLayout(False)
        Me.SplitContainer_Processor.Panel2.PerformLayout()
        CType(Me.SplitContainer_Processor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer_Processor.ResumeLayout(False)
        Me.GroupBox_SelectProcessor.ResumeLayout(False)
        Me.TableLayoutPanel_Selection.ResumeLayout(False)
        Me.TableLayoutPanel_Selection.PerformLayout()
        Me.TabPage_Options.ResumeLayout(False)
        Me.Panel_Loadcell.ResumeLayout(False)
        Me.Panel_Loadcell.PerformLayout()
        Me.Panel_HeatingUnit.ResumeLayout(False)
        Me.Panel_HeatingUnit.PerformLayout()
        Me.Panel_SlideIn.ResumeLayout(False)
        Me.Panel_SlideIn.PerformLayout()
        Me.GroupBox_SlideInFrequency.ResumeLayout(False)
        Me.GroupBox_SlideInFrequency.PerformLayout()
        Me.Panel_Draftshield.ResumeLayout(False)
        Me.Panel_Draftshield.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl_Selection As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_Processor As System.Windows.Forms.TabPage
    Friend WithEvents TabPage_Options As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer_Processor As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox_SelectProcessor As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_161 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_51 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_V850 As System.Windows.Forms.RadioButton
    Friend WithEvents Label_Processor_InfoTitle As System.Windows.Forms.Label
    Friend WithEvents CheckBox_Draftshield As System.Windows.Forms.CheckBox
    Friend WithEvents Label_Draftshield As System.Windows.Forms.Label
    Friend WithEvents Label_ProcessorText As System.Windows.Forms.Label
    Friend WithEvents Panel_Draftshield As System.Windows.Forms.Panel
    Friend WithEvents Panel_Loadcell As System.Windows.Forms.Panel
    Friend WithEvents CheckBox_Loadcell As System.Windows.Forms.CheckBox
    Friend WithEvents Label_Loadcell As System.Windows.Forms.Label
    Friend WithEvents Panel_HeatingUnit As System.Windows.Forms.Panel
    Friend WithEvents CheckBox_HeatingUnit As System.Windows.Forms.CheckBox
    Friend WithEvents Label_HeatingUnit As System.Windows.Forms.Label
    Friend WithEvents Panel_SlideIn As System.Windows.Forms.Panel
    Friend WithEvents CheckBox_SlideIn As System.Windows.Forms.CheckBox
    Friend WithEvents Label_SlideIn As System.Windows.Forms.Label
    Friend WithEvents GroupBox_SlideInFrequency As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_10mhz As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_20mhz As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_rx As System.Windows.Forms.RadioButton
    Friend WithEvents TableLayoutPanel_Selection As System.Windows.Forms.TableLayoutPanel

End Class
