' Stand-in for the outside LukeSw.Windows.Forms VDialog library (not on NuGet): only the members
' the suite calls. The static Show calls are message boxes; an instance is a small dialog form.
Public Enum VDialogResult
    None = 0
    OK = 1
    Cancel = 2
    Abort = 3
    Retry = 4
    Ignore = 5
    Yes = 6
    No = 7
End Enum

Public Enum VDialogIcon
    None
    Exclamation
End Enum

Public Enum VDialogDefaultButton
    Button1
    Button2
End Enum

Public Class VDialogButton
    Public ReadOnly Result As VDialogResult

    Public Sub New(ByVal result As VDialogResult)
        Me.Result = result
    End Sub
End Class

Public Class VDialog
    Public Property CustomControl As Control
    Public Property Buttons As VDialogButton()
    Public Property WindowTitle As String = String.Empty
    Public Property Content As String = String.Empty
    Public Property MainIcon As VDialogIcon = VDialogIcon.None
    Public Property DefaultButton As VDialogDefaultButton = VDialogDefaultButton.Button1
    Public Property Result As VDialogResult = VDialogResult.None

    Public Shared Function Show(ByVal text As String, Optional ByVal caption As String = "", Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.None) As DialogResult
        Return MessageBox.Show(text, caption, buttons, icon)
    End Function

    Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, Optional ByVal caption As String = "", Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.None) As DialogResult
        Return MessageBox.Show(owner, text, caption, buttons, icon)
    End Function

    ''' <summary>Shows the dialog modally; Result and the return value are the button pressed.</summary>
    Public Function Show() As VDialogResult
        Using frm As New Form With {.Text = WindowTitle, .StartPosition = FormStartPosition.CenterScreen,
                                    .Size = New Size(420, 320), .MinimizeBox = False, .MaximizeBox = False}
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
            For Each b As VDialogButton In If(Buttons, {New VDialogButton(VDialogResult.OK)})
                Dim btn As New Button With {.Text = b.Result.ToString(), .DialogResult = CType(b.Result, DialogResult)}
                bar.Controls.Add(btn)
                If frm.AcceptButton Is Nothing AndAlso DefaultButton = VDialogDefaultButton.Button1 Then frm.AcceptButton = btn
            Next
            If CustomControl IsNot Nothing Then
                CustomControl.Dock = DockStyle.Fill
                frm.Controls.Add(CustomControl)
            End If
            frm.Controls.Add(bar)
            If Content <> String.Empty Then frm.Controls.Add(New Label With {.Text = Content, .Dock = DockStyle.Top, .Height = 40})
            If MainIcon = VDialogIcon.Exclamation Then
                frm.Controls.Add(New PictureBox With {.Image = SystemIcons.Exclamation.ToBitmap(), .Dock = DockStyle.Top, .Height = 36, .SizeMode = PictureBoxSizeMode.CenterImage})
            End If
            Result = CType(frm.ShowDialog(), VDialogResult)
            ' The custom control belongs to the caller, who reads it after the dialog closed.
            If CustomControl IsNot Nothing Then frm.Controls.Remove(CustomControl)
        End Using
        Return Result
    End Function
End Class
