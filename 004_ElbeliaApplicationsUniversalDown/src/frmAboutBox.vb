''' <summary>
''' Fills an About dialog from the assembly's metadata and lets the logo act as a hidden switch. The
''' Tag starts empty on load, and a click on the logo while Control is held sets it to "Unlock",
''' which stays readable after the dialog closes.
''' </summary>
Public NotInheritable Class frmAboutBox

    ''' <summary>
    ''' True only between a Control key-down and its key-up on this form, and read when the logo is
    ''' clicked.
    ''' </summary>
    Dim ctrl_key_pressed As Boolean = False

    Private Sub frmAboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim applicationTitle As String
        ' An empty title falls back to the assembly name without its extension.
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ' Cleared on each load, so only a Ctrl-click during this showing marks the form.
        Me.Tag = ""
        Me.Text = String.Format("About {0}", applicationTitle)
        ' Initialize all of the text displayed on the About Box.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}.{1}.{2}.{3}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build, My.Application.Info.Version.Revision)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub LogoPictureBox_Click(sender As Object, e As EventArgs) Handles LogoPictureBox.Click
        If ctrl_key_pressed Then
            ' Does not close the dialog.
            Me.Tag = "Unlock"
        End If
    End Sub

    Private Sub frmAboutBox_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Other keys leave the flag unchanged.
        If e.KeyCode = Keys.ControlKey Then
            ctrl_key_pressed = True
        End If
    End Sub

    Private Sub frmAboutBox_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.ControlKey Then
            ctrl_key_pressed = False
        End If
    End Sub
End Class
