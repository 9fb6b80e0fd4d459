<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LanguageConverter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LanguageConverter))
        Me.Button_OpenSource = New System.Windows.Forms.Button()
        Me.ImageList_Icon = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox_Source = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label_Filename = New System.Windows.Forms.Label()
        Me.Label_File = New System.Windows.Forms.Label()
        Me.Label_PathSource = New System.Windows.Forms.Label()
        Me.Label_PathSrc = New System.Windows.Forms.Label()
        Me.Button_OpenDest = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label_FilenameDestination = New System.Windows.Forms.Label()
        Me.Label_FileDest = New System.Windows.Forms.Label()
        Me.Label_PathDestination = New System.Windows.Forms.Label()
        Me.Label_PathDest = New System.Windows.Forms.Label()
        Me.OpenFileDialog_Xls = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog_Lang = New System.Windows.Forms.SaveFileDialog()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button_Convert = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.StatusStrip_Main = New System.Windows.Forms.StatusStrip()
        Me.StatusStripLabel_Action = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel_All = New System.Windows.Forms.Panel()
        Me.GroupBox_Source.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.StatusStrip_Main.SuspendLayout()
        Me.Panel_All.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_OpenSource
        '
        Me.Button_OpenSource.ImageIndex = 0
        Me.Button_OpenSource.ImageList = Me.ImageList_Icon
        Me.Button_OpenSource.Location = New System.Drawing.Point(6, 19)
        Me.Button_OpenSource.Name = "Button_OpenSource"
        Me.Button_OpenSource.Size = New System.Drawing.Size(50, 50)
        Me.Button_OpenSource.TabIndex = 0
        Me.Button_OpenSource.UseVisualStyleBackColor = True
        '
        'ImageList_Icon
        '
        Me.ImageList_Icon.ImageStream = CType(resources.GetObject("ImageList_Icon.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_Icon.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_Icon.Images.SetKeyName(0, "Folder114.ico")
        '
        'GroupBox_Source
        '
        Me.GroupBox_Source.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Source.Controls.Add(Me.Panel1)
        Me.GroupBox_Source.Controls.Add(Me.Button_OpenSource)
        Me.GroupBox_Source.Location = New System.Drawing.Point(8, 5)
        Me.GroupBox_Source.Name = "GroupBox_Source"
        Me.GroupBox_Source.Size = New System.Drawing.Size(393, 90)
        Me.GroupBox_Source.TabIndex = 1
        Me.GroupBox_Source.TabStop = False
        Me.GroupBox_Source.Text = "Source"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Label_Filename)
        Me.Panel1.Controls.Add(Me.Label_File)
        Me.Panel1.Controls.Add(Me.Label_PathSource)
        Me.Panel1.Controls.Add(Me.Label_PathSrc)
        Me.Panel1.Location = New System.Drawing.Point(62, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(328, 65)
        Me.Panel1.TabIndex = 1
        '
        'Label_Filename
        '
        Me.Label_Filename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Filename.Location = New System.Drawing.Point(61, 46)
        Me.Label_Filename.Name = "Label_Filename"
        Me.Label_Filename.Size = New System.Drawing.Size(257, 18)
        Me.Label_Filename.TabIndex = 3
        Me.Label_Filename.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_File
        '
        Me.Label_File.AutoSize = True
        Me.Label_File.Location = New System.Drawing.Point(3, 46)
        Me.Label_File.Name = "Label_File"
        Me.Label_File.Size = New System.Drawing.Size(52, 13)
        Me.Label_File.TabIndex = 2
        Me.Label_File.Text = "Filename:"
        '
        'Label_PathSource
        '
        Me.Label_PathSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_PathSource.Location = New System.Drawing.Point(61, 10)
        Me.Label_PathSource.Name = "Label_PathSource"
        Me.Label_PathSource.Size = New System.Drawing.Size(257, 31)
        Me.Label_PathSource.TabIndex = 1
        Me.Label_PathSource.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_PathSrc
        '
        Me.Label_PathSrc.AutoSize = True
        Me.Label_PathSrc.Location = New System.Drawing.Point(3, 10)
        Me.Label_PathSrc.Name = "Label_PathSrc"
        Me.Label_PathSrc.Size = New System.Drawing.Size(32, 13)
        Me.Label_PathSrc.TabIndex = 0
        Me.Label_PathSrc.Text = "Path:"
        '
        'Button_OpenDest
        '
        Me.Button_OpenDest.ImageIndex = 0
        Me.Button_OpenDest.ImageList = Me.ImageList_Icon
        Me.Button_OpenDest.Location = New System.Drawing.Point(6, 19)
        Me.Button_OpenDest.Name = "Button_OpenDest"
        Me.Button_OpenDest.Size = New System.Drawing.Size(50, 50)
        Me.Button_OpenDest.TabIndex = 0
        Me.Button_OpenDest.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Button_OpenDest)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 101)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(393, 90)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Destination"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.Label_FilenameDestination)
        Me.Panel2.Controls.Add(Me.Label_FileDest)
        Me.Panel2.Controls.Add(Me.Label_PathDestination)
        Me.Panel2.Controls.Add(Me.Label_PathDest)
        Me.Panel2.Location = New System.Drawing.Point(62, 19)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(331, 65)
        Me.Panel2.TabIndex = 2
        '
        'Label_FilenameDestination
        '
        Me.Label_FilenameDestination.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_FilenameDestination.Location = New System.Drawing.Point(61, 46)
        Me.Label_FilenameDestination.Name = "Label_FilenameDestination"
        Me.Label_FilenameDestination.Size = New System.Drawing.Size(260, 18)
        Me.Label_FilenameDestination.TabIndex = 3
        Me.Label_FilenameDestination.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_FileDest
        '
        Me.Label_FileDest.AutoSize = True
        Me.Label_FileDest.Location = New System.Drawing.Point(3, 46)
        Me.Label_FileDest.Name = "Label_FileDest"
        Me.Label_FileDest.Size = New System.Drawing.Size(52, 13)
        Me.Label_FileDest.TabIndex = 2
        Me.Label_FileDest.Text = "Filename:"
        '
        'Label_PathDestination
        '
        Me.Label_PathDestination.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_PathDestination.Location = New System.Drawing.Point(61, 10)
        Me.Label_PathDestination.Name = "Label_PathDestination"
        Me.Label_PathDestination.Size = New System.Drawing.Size(260, 31)
        Me.Label_PathDestination.TabIndex = 1
        Me.Label_PathDestination.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_PathDest
        '
        Me.Label_PathDest.AutoSize = True
        Me.Label_PathDest.Location = New System.Drawing.Point(3, 10)
        Me.Label_PathDest.Name = "Label_PathDest"
        Me.Label_PathDest.Size = New System.Drawing.Size(32, 13)
        Me.Label_PathDest.TabIndex = 0
        Me.Label_PathDest.Text = "Path:"
        '
        'OpenFileDialog_Xls
        '
        Me.OpenFileDialog_Xls.Filter = "Excel File(*.xls)|*.xls"
        '
        'SaveFileDialog_Lang
        '
        Me.SaveFileDialog_Lang.Filter = "Language File(*.lang)|*.lang"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Button_Convert, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button_Cancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(234, 197)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(164, 30)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'Button_Convert
        '
        Me.Button_Convert.Location = New System.Drawing.Point(3, 3)
        Me.Button_Convert.Name = "Button_Convert"
        Me.Button_Convert.Size = New System.Drawing.Size(75, 23)
        Me.Button_Convert.TabIndex = 0
        Me.Button_Convert.Text = "Convert"
        Me.Button_Convert.UseVisualStyleBackColor = True
        '
        'Button_Cancel
        '
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Location = New System.Drawing.Point(85, 3)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.Button_Cancel.TabIndex = 1
        Me.Button_Cancel.Text = "Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'StatusStrip_Main
        '
        Me.StatusStrip_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripLabel_Action})
        Me.StatusStrip_Main.Location = New System.Drawing.Point(0, 244)
        Me.StatusStrip_Main.Name = "StatusStrip_Main"
        Me.StatusStrip_Main.Size = New System.Drawing.Size(412, 22)
        Me.StatusStrip_Main.TabIndex = 4
        Me.StatusStrip_Main.Text = "StatusStrip_LanguageConverter"
        '
        'StatusStripLabel_Action
        '
        Me.StatusStripLabel_Action.Name = "StatusStripLabel_Action"
        Me.StatusStripLabel_Action.Size = New System.Drawing.Size(0, 17)
        '
        'Panel_All
        '
        Me.Panel_All.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel_All.Controls.Add(Me.GroupBox1)
        Me.Panel_All.Controls.Add(Me.GroupBox_Source)
        Me.Panel_All.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_All.Location = New System.Drawing.Point(0, 0)
        Me.Panel_All.Name = "Panel_All"
        Me.Panel_All.Size = New System.Drawing.Size(412, 244)
        Me.Panel_All.TabIndex = 5
        '
        'LanguageConverter
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_Cancel
        Me.ClientSize = New System.Drawing.Size(412, 266)
        Me.Controls.Add(Me.Panel_All)
        Me.Controls.Add(Me.StatusStrip_Main)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LanguageConverter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "LanguageConverter"
        Me.GroupBox_Source.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.StatusStrip_Main.ResumeLayout(False)
        Me.StatusStrip_Main.PerformLayout()
        Me.Panel_All.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_OpenSource As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Source As System.Windows.Forms.GroupBox
    Friend WithEvents Button_OpenDest As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents OpenFileDialog_Xls As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog_Lang As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button_Convert As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Label_Filename As System.Windows.Forms.Label
    Friend WithEvents Label_File As System.Windows.Forms.Label
    Friend WithEvents Label_PathSource As System.Windows.Forms.Label
    Friend WithEvents Label_PathSrc As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label_FilenameDestination As System.Windows.Forms.Label
    Friend WithEvents Label_FileDest As System.Windows.Forms.Label
    Friend WithEvents Label_PathDestination As System.Windows.Forms.Label
    Friend WithEvents Label_PathDest As System.Windows.Forms.Label
    Friend WithEvents ImageList_Icon As System.Windows.Forms.ImageList
    Friend WithEvents StatusStrip_Main As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripLabel_Action As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel_All As System.Windows.Forms.Panel

End Class
