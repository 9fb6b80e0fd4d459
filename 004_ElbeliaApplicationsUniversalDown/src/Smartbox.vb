' Represents the Smartbox target. It is built with no device options, and it identifies a
' connected unit by sending "#BID" over the serial port and keeping the software code parsed from
' the reply. That code then filters local file selection by its first 8 characters and names the
' online request by its first 6. Downloads pass the chosen BinaryFile to modDownload_Download51
' with T_SMARTBOX.
Option Strict On
Option Explicit On

Imports System.IO
Imports LukeSw.Windows.Forms

Public Class Smartbox
    Inherits ElbeliaDevice

    Public Shared ReadOnly Property name As String
        Get
            Return "Smartbox"
        End Get
    End Property

    Sub New()
        MyBase.New(ElbeliaDeviceTyp.Smartbox, TDeviceOptions.NONE, False)
    End Sub

    Sub New(ByVal bid As String)
        Me.New()
        ' Keeps the given software code, which the file methods cut to 8 or 6 characters.
        Me.currentSoftwareCode = bid
    End Sub

    Public Overrides Function GetInterfaceDefaultString() As String
        Return "19200,8,None,One,None"
    End Function

    Public Overrides Function ToString() As String
        Return Smartbox.name
    End Function

    ''' <summary>
    ''' Returns 1 when the device answered or when the exchange itself failed, 2 when the reply
    ''' starts with "#", and 0 for a short reply, a cancel or any other error. Only a reply
    ''' longer than 10 characters sets the software code and deviceAnswered.
    ''' </summary>
    Public Function VerifyConnectedBalance() As Integer
        Dim response As String = String.Empty

        Dim bid As String = String.Empty

        Try
            If modSerialport_SendReceiveCommand("#BID", response, 2000, 3) Then
                ' An empty response makes response(0) throw, which lands in the general handler
                ' with the serial-port message and 0.
                If response(0) = "#" Then
                    'wrong response
                    VDialog.Show(My.Forms.frmUniversalDownload, "No Smartbox Connected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return 2
                ElseIf response.Length > 10 Then

                    ' The reply is split on CRLF with empty parts dropped, and the remaining lines
                    ' go to modSmartbox_GetSoftwareVersionFromBID to get the code.
                    Dim bidParts() As String = response.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                    bid = modSmartbox_GetSoftwareVersionFromBID(bidParts)
                    Me.currentSoftwareCode = bid

                    'device answerd
                    Me.deviceAnswered = True
                    Return 1
                Else
                    VDialog.Show(My.Forms.frmUniversalDownload, "No Balance found on selected Port. Please check your Interface Settings.", "No Balance found", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return 0
                End If
            Else
                'the device may not answer to that, so return
                Return 1
            End If

        Catch ex As CancelException
            Return 0
        Catch ex As Exception
            VDialog.Show(My.Forms.frmUniversalDownload, "Could not open Serialport.", "No Device found", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End Try
    End Function


    Public Overrides Function Equals(ByVal device As Object) As Boolean
        ' Any two Smartbox objects count as equal whatever their software code, and any other type
        ' is unequal.
        Return TypeOf (device) Is Smartbox
    End Function

    Public Overrides Sub UpdateDeviceInfo()

    End Sub


    Public Overrides Sub DownloadProcessorFile(ByVal data As Object, ByVal file As Object)
        ' The data argument is not used; file must be a BinaryFile or DirectCast throws
        ' InvalidCastException.
        modDownload_Download51(DirectCast(file, BinaryFile), TDevice51.T_SMARTBOX)
    End Sub

    Function isValidProcessorFile(ByVal filename As String) As Boolean
        ' Used as the file dialog's check: a file that fails isCompatible with "P00-" is rejected
        ' with a message and False.
        If Not ElbeliaDevice.isCompatible("P00-", filename) Then
            VDialog.Show("This is not a valid Download File, for the selected target.", "File not valid.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Return True
    End Function

    Public Overrides Function GetProcessorDownloadFile() As System.IO.FileInfo
        Dim filter As String
        Dim ret As String
        Dim file As FileInfo = Nothing

        Dim code As String = Microsoft.VisualBasic.Left(currentSoftwareCode, 8)

        ' A software code beginning with ABCDEFGH gives "Smartbox Binary(ABCDEFGH*)|ABCDEFGH*|All
        ' Files(*.*)|*.*", so the dialog first lists files named after the code's first 8
        ' characters.
        filter = String.Format("Smartbox Binary({0}*)|{0}*", code)
        filter &= "|All Files(*.*)|*.*"
        ret = modTools_OpenFileDialog(My.Settings.openFileDlg_mainDevice, filter, AddressOf Me.isValidProcessorFile)

        ' An empty path from the dialog leaves file as Nothing, which is returned.
        If ret <> String.Empty Then
            file = New FileInfo(ret)
        End If
        Return file
    End Function

    Public Overrides Function GetProcessorFileOnline() As System.IO.FileInfo
        Dim file As String
        ' Only the first 6 characters of the software code go to modWeb_DownloadFile; an empty
        ' returned path means no file, so Nothing is returned.
        file = modWeb_DownloadFile((Microsoft.VisualBasic.Left(currentSoftwareCode, 6)))
        If file = String.Empty Then Return Nothing
        Return New FileInfo(file)
    End Function

    Public Overrides Function Option_GetOptionFile(ByVal deviceOption As Elbelia.Applications.UniversalDownload.TDeviceOptions) As System.IO.FileInfo
        ' The constructor gives TDeviceOptions.NONE, and neither option method supplies a file;
        ' both return Nothing.
        Return Nothing
    End Function

    Public Overrides Function Option_GetOptionFileOnline(ByVal deviceOption As Elbelia.Applications.UniversalDownload.TDeviceOptions) As System.IO.FileInfo
        Return Nothing
    End Function
End Class
