<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDialogEnd
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label_Message = New System.Windows.Forms.Label()
        Me.Button_Repeat = New System.Windows.Forms.Button()
        Me.Button_Back = New System.Windows.Forms.Button()
        Me.Button_Finish = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label_Message
        '
        Me.Label_Message.Location = New System.Drawing.Point(12, 12)
        Me.Label_Message.Name = "Label_Message"
        Me.Label_Message.Size = New System.Drawing.Size(366, 36)
        Me.Label_Message.Text = "Download finished. Repeat it with the next device, go back to the device selection, or finish."
        '
        'Button_Repeat
        '
        Me.Button_Repeat.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.Button_Repeat.Location = New System.Drawing.Point(12, 58)
        Me.Button_Repeat.Name = "Button_Repeat"
        Me.Button_Repeat.Size = New System.Drawing.Size(110, 27)
        Me.Button_Repeat.TabIndex = 0
        Me.Button_Repeat.Text = "Repeat"
        '
        'Button_Back
        '
        Me.Button_Back.DialogResult = System.Windows.Forms.DialogResult.No
        Me.Button_Back.Location = New System.Drawing.Point(140, 58)
        Me.Button_Back.Name = "Button_Back"
        Me.Button_Back.Size = New System.Drawing.Size(110, 27)
        Me.Button_Back.TabIndex = 1
        Me.Button_Back.Text = "Device selection"
        '
        'Button_Finish
        '
        Me.Button_Finish.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button_Finish.Location = New System.Drawing.Point(268, 58)
        Me.Button_Finish.Name = "Button_Finish"
        Me.Button_Finish.Size = New System.Drawing.Size(110, 27)
        Me.Button_Finish.TabIndex = 2
        Me.Button_Finish.Text = "Finish"
        '
        'frmDialogEnd
        '
        Me.AcceptButton = Me.Button_Finish
        Me.ClientSize = New System.Drawing.Size(390, 97)
        Me.Controls.Add(Me.Label_Message)
        Me.Controls.Add(Me.Button_Repeat)
        Me.Controls.Add(Me.Button_Back)
        Me.Controls.Add(Me.Button_Finish)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDialogEnd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Download finished"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label_Message As System.Windows.Forms.Label
    Friend WithEvents Button_Repeat As System.Windows.Forms.Button
    Friend WithEvents Button_Back As System.Windows.Forms.Button
    Friend WithEvents Button_Finish As System.Windows.Forms.Button
End Class
