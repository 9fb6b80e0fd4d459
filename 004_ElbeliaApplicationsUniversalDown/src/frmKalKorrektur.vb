''' <summary>
''' Calibration correction: reads a register of the connected device, and writes the corrected
''' value back in the device's number format and in the byte order the read reported.
''' </summary>
Public Class frmKalKorrektur
    ''' <summary>
    ''' The line that writes a register: its name, "=", and the value as
    ''' modTools_DoubleToExtFloatString encodes it.
    ''' </summary>
    Private Const REGISTER_WRITE_LINE As String = "{0}={1}"

    Private isLittleEndian As Boolean = False

    Private Sub Button_Read_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Read.Click
        isLittleEndian = False
        Dim value As Double = modSerialport_GetRegister(TextBox_Register.Text, isLittleEndian)
        Button_Write.Enabled = Not Double.IsNaN(value)
        If Double.IsNaN(value) Then
            TextBox_Value.Text = String.Empty
            Label_Status.Text = "No answer from the device."
        Else
            TextBox_Value.Text = value.ToString()
            TextBox_NewValue.Text = value.ToString()
            Label_Status.Text = String.Empty
        End If
    End Sub

    Private Sub Button_Write_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Write.Click
        Dim value As Double
        If Not Double.TryParse(TextBox_NewValue.Text, value) Then
            Label_Status.Text = "The corrected value is not a number."
            Exit Sub
        End If
        modSerialport_SendLine(String.Format(REGISTER_WRITE_LINE, TextBox_Register.Text, modTools_DoubleToExtFloatString(value, isLittleEndian)))
        ' Read back, so the value shown is the one the device holds now.
        Button_Read_Click(sender, e)
    End Sub

    Private Sub frmKalKorrektur_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        modSerialport_ClosePort()
    End Sub
End Class
