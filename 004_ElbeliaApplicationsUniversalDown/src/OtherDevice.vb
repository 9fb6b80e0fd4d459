' Stands for a device that is not recognised by its software code. It starts with no options and
' never probes the device. SelectTypAndOptions lets the user pick the processor, option set and
' slide-in frequency in a dialog. The download methods then dispatch on those choices instead of a
' detected type. File pickers accept any file, and no online files are offered.
Imports LukeSw.Windows.Forms

Public Class OtherDevice
    Inherits ElbeliaDevice

    ''' <summary>
    ''' The defaults, V850 and 10 MHz, stay in effect for instances built with New rather than
    ''' through SelectTypAndOptions.
    ''' </summary>
    Private processor_typ As modDeclaration.TProcessor = modDeclaration.TProcessor.Processor_V850
    Private slideIn_frequency As modOptions.TSlideinFrequency = modOptions.TSlideinFrequency.MHZ_10


    Sub New()
        MyBase.new(ElbeliaDeviceTyp.Advanced, modDeclaration.TDeviceOptions.NONE)
    End Sub


    Public Overrides Function ToString() As String
        Return "Other Device"
    End Function

    ''' <summary>
    ''' Intentionally does nothing, so deviceAnswered stays False and deviceSoftwareVersion stays
    ''' empty.
    ''' </summary>
    Public Overrides Sub UpdateDeviceInfo()

    End Sub

    ''' <summary>
    ''' Returns Nothing when the dialog is not confirmed with OK. Otherwise it returns a new
    ''' instance holding the selected processor and option flags.
    ''' </summary>
    Public Shared Function SelectTypAndOptions() As OtherDevice
        Dim dlg = New VDialog With {.CustomControl = New CtrlBalanceTypSelection(),
                                    .Buttons = {New VDialogButton(VDialogResult.OK), New VDialogButton(VDialogResult.Cancel)}}
        dlg.CustomControl.Dock = DockStyle.Fill
        If dlg.Show = VDialogResult.OK Then

            Dim selection = DirectCast(dlg.CustomControl, CtrlBalanceTypSelection)
            Dim device As New OtherDevice()
            With device
                .processor_typ = selection.processorSelected
                .deviceOptions = selection.optionsSelected

                ' The chosen frequency is copied only when SLIDEIN is the sole option selected.
                ' Any combination that includes SLIDEIN keeps the 10 MHz default.
                If .deviceOptions = modDeclaration.TDeviceOptions.SLIDEIN Then
                    .slideIn_frequency = selection.SlideinFrequency
                End If

                Return device
            End With


        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Any two OtherDevice objects are equal, whatever processor or options they hold.
    ''' </summary>
    Public Overrides Function Equals(ByVal device As Object) As Boolean
        Return TypeOf device Is OtherDevice
    End Function

    Public Overrides Function GetInterfaceDefaultString() As String
        Return String.Empty
    End Function

    Public Overrides Sub DownloadProcessorFile(data As Object, file As Object)
        Dim downloadFile = DirectCast(file, BinaryFile)
        ' A processor value not listed here results in no download at all.
        Select Case processor_typ
            Case modDeclaration.TProcessor.Processor_161 : modDownload_C161.modDownload_DownloadC161(downloadFile, False)
            Case modDeclaration.TProcessor.Processor_51 : modDownload_51.modDownload_Download51(downloadFile, modDownload_51.TDevice51.T_STANDARD)
            Case modDeclaration.TProcessor.Processor_V850 : modDownload_V850_78K.modDownload_DownloadV850(downloadFile)
            Case modDeclaration.TProcessor.Processor_RX630 : rx630.Download_RX_Software(downloadFile)
        End Select
    End Sub

    Public Overrides Function GetProcessorDownloadFile() As IO.FileInfo
        Dim filedlg_Result As String
        Dim msc As IO.FileInfo = Nothing

        filedlg_Result = modTools_OpenFileDialog(My.Settings.OpenFileDlg_otherDevice, "All Files(*.*)|*.*", Nothing)
        If filedlg_Result <> String.Empty Then msc = New IO.FileInfo(filedlg_Result)
        Return msc
    End Function
    Public Overrides Function GetProcessorFileOnline() As IO.FileInfo
        Return Nothing
    End Function
    Public Function isValidProcessorFile(filename As String) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' deviceOption is ignored: the same unfiltered dialog is used for every option, without a name
    ''' check.
    ''' </summary>
    Public Overrides Function Option_GetOptionFile(deviceOption As TDeviceOptions) As IO.FileInfo
        Dim filedlg_Result As String
        Dim msc As IO.FileInfo = Nothing

        filedlg_Result = modTools_OpenFileDialog(My.Settings.OpenFileDlg_otherDevice, "All Files(*.*)|*.*", Nothing)
        If filedlg_Result <> String.Empty Then msc = New IO.FileInfo(filedlg_Result)
        Return msc

    End Function
    Public Overrides Function Option_GetOptionFileOnline(deviceOption As TDeviceOptions) As IO.FileInfo
        Return Nothing
    End Function

    Public Overrides Sub DownloadDryerUnitFile(data As Object, file As Object)
        Dim downloadFile = DirectCast(file, BinaryFile)
        modDownload_V850_78K.modDownload_Download78K(TExtention.HEATINGUNIT, downloadFile, TSlideinFrequency.MHZ_10)
    End Sub
    Public Overrides Sub DownloadDraftshield(data As Object, file As Object)
        Dim downloadFile = DirectCast(file, BinaryFile)
        modDownload_V850_78K.modDownload_Download78K(TExtention.DRAFTSHIELD, downloadFile, TSlideinFrequency.MHZ_10)
    End Sub
    Public Overrides Sub DownloadSlideInModul(data As Object, file As Object)
        Dim downloadFile = DirectCast(file, BinaryFile)
        ' Unlike the fixed 10 MHz in the other 78K downloads, this uses the frequency chosen in
        ' SelectTypAndOptions.
        modDownload_V850_78K.modDownload_Download78K(TExtention.SLIDEIN, downloadFile, slideIn_frequency)
    End Sub

    Public Overrides Sub DownloadLoadcellFile(data As Object, file As Object)
        Dim downloadFile = DirectCast(file, BinaryFile)
        ' The load cell goes through the 51 loader in loadcell mode, not the 78K path used for the
        ' other modules.
        modDownload_51.modDownload_Download51(downloadFile, modDownload_51.TDevice51.T_LOADCELL)
    End Sub

End Class
