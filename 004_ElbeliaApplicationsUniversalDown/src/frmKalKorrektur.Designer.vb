<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKalKorrektur
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label_Register = New System.Windows.Forms.Label()
        Me.TextBox_Register = New System.Windows.Forms.TextBox()
        Me.Button_Read = New System.Windows.Forms.Button()
        Me.Label_Value = New System.Windows.Forms.Label()
        Me.TextBox_Value = New System.Windows.Forms.TextBox()
        Me.Label_NewValue = New System.Windows.Forms.Label()
        Me.TextBox_NewValue = New System.Windows.Forms.TextBox()
        Me.Button_Write = New System.Windows.Forms.Button()
        Me.Label_Status = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label_Register
        '
        Me.Label_Register.Location = New System.Drawing.Point(12, 15)
        Me.Label_Register.Size = New System.Drawing.Size(110, 20)
        Me.Label_Register.Text = "Register"
        '
        'TextBox_Register
        '
        Me.TextBox_Register.Location = New System.Drawing.Point(128, 12)
        Me.TextBox_Register.Name = "TextBox_Register"
        Me.TextBox_Register.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_Register.TabIndex = 0
        '
        'Button_Read
        '
        Me.Button_Read.Location = New System.Drawing.Point(278, 10)
        Me.Button_Read.Name = "Button_Read"
        Me.Button_Read.Size = New System.Drawing.Size(80, 24)
        Me.Button_Read.TabIndex = 1
        Me.Button_Read.Text = "Read"
        '
        'Label_Value
        '
        Me.Label_Value.Location = New System.Drawing.Point(12, 47)
        Me.Label_Value.Size = New System.Drawing.Size(110, 20)
        Me.Label_Value.Text = "Value"
        '
        'TextBox_Value
        '
        Me.TextBox_Value.Location = New System.Drawing.Point(128, 44)
        Me.TextBox_Value.Name = "TextBox_Value"
        Me.TextBox_Value.ReadOnly = True
        Me.TextBox_Value.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_Value.TabIndex = 2
        '
        'Label_NewValue
        '
        Me.Label_NewValue.Location = New System.Drawing.Point(12, 79)
        Me.Label_NewValue.Size = New System.Drawing.Size(110, 20)
        Me.Label_NewValue.Text = "Corrected value"
        '
        'TextBox_NewValue
        '
        Me.TextBox_NewValue.Location = New System.Drawing.Point(128, 76)
        Me.TextBox_NewValue.Name = "TextBox_NewValue"
        Me.TextBox_NewValue.Size = New System.Drawing.Size(140, 20)
        Me.TextBox_NewValue.TabIndex = 3
        '
        'Button_Write
        '
        Me.Button_Write.Enabled = False
        Me.Button_Write.Location = New System.Drawing.Point(278, 74)
        Me.Button_Write.Name = "Button_Write"
        Me.Button_Write.Size = New System.Drawing.Size(80, 24)
        Me.Button_Write.TabIndex = 4
        Me.Button_Write.Text = "Write"
        '
        'Label_Status
        '
        Me.Label_Status.Location = New System.Drawing.Point(12, 110)
        Me.Label_Status.Name = "Label_Status"
        Me.Label_Status.Size = New System.Drawing.Size(346, 20)
        '
        'frmKalKorrektur
        '
        Me.AcceptButton = Me.Button_Read
        Me.ClientSize = New System.Drawing.Size(370, 140)
        Me.Controls.Add(Me.Label_Register)
        Me.Controls.Add(Me.TextBox_Register)
        Me.Controls.Add(Me.Button_Read)
        Me.Controls.Add(Me.Label_Value)
        Me.Controls.Add(Me.TextBox_Value)
        Me.Controls.Add(Me.Label_NewValue)
        Me.Controls.Add(Me.TextBox_NewValue)
        Me.Controls.Add(Me.Button_Write)
        Me.Controls.Add(Me.Label_Status)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKalKorrektur"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Calibration Correction"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label_Register As System.Windows.Forms.Label
    Friend WithEvents TextBox_Register As System.Windows.Forms.TextBox
    Friend WithEvents Button_Read As System.Windows.Forms.Button
    Friend WithEvents Label_Value As System.Windows.Forms.Label
    Friend WithEvents TextBox_Value As System.Windows.Forms.TextBox
    Friend WithEvents Label_NewValue As System.Windows.Forms.Label
    Friend WithEvents TextBox_NewValue As System.Windows.Forms.TextBox
    Friend WithEvents Button_Write As System.Windows.Forms.Button
    Friend WithEvents Label_Status As System.Windows.Forms.Label
End Class
