' Stand-in for the maker's client info tool (not shipped): a window that opens its own port with
' the given settings, sends BID and STATE and shows the answers; Refresh asks again.
Imports System.IO.Ports
Imports Elbelia.Tools.InterfaceForm

Public Class frmWClientTool
    Inherits Form

    Private ReadOnly TextBox_Info As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical, .Font = New Font(FontFamily.GenericMonospace, 9)}
    Private WithEvents Button_Refresh As New Button With {.Text = "Refresh", .Dock = DockStyle.Bottom}
    Private settings As TInterfaceSetting

    Public Sub New()
        Text = "Client Info"
        Size = New Size(420, 320)
        Controls.Add(TextBox_Info)
        Controls.Add(Button_Refresh)
    End Sub

    Public Overloads Sub Show(ByVal owner As IWin32Window, ByVal settings As TInterfaceSetting)
        Me.settings = settings
        MyBase.Show(owner)
        RefreshInfo()
    End Sub

    Private Sub Button_Refresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Refresh.Click
        RefreshInfo()
    End Sub

    Private Sub RefreshInfo()
        Dim info As String = "Port: " & settings.ToString() & vbCrLf
        Using port As New SerialPort With {.NewLine = vbCrLf, .ReadTimeout = 1000, .Encoding = System.Text.Encoding.GetEncoding(1252)}
            Try
                settings.AssignToSerialport(port)
                port.Open()
                info &= vbCrLf & "BID:" & vbCrLf & Ask(port, "BID") & vbCrLf & "STATE:" & vbCrLf & Ask(port, "STATE")
            Catch ex As Exception
                info &= vbCrLf & "Error: " & ex.Message
            End Try
        End Using
        TextBox_Info.Text = info
    End Sub

    ''' <summary>
    ''' Every line that comes back until the device is quiet for the read timeout.
    ''' </summary>
    Private Shared Function Ask(ByVal port As SerialPort, ByVal command As String) As String
        port.DiscardInBuffer()
        port.WriteLine(command)
        Dim answer As String = String.Empty
        Try
            Do
                answer &= port.ReadLine().Trim(ChrW(6), ChrW(21)) & vbCrLf
            Loop
        Catch ex As TimeoutException
        End Try
        Return If(answer = String.Empty, "(no answer)" & vbCrLf, answer)
    End Function
End Class
