' Provides a selection control where the user picks one processor type and a compatible set of
' hardware options, and other code reads the result through the read-only properties. Every radio
' button and check box feeds one shared handler. A processor change first clears options that do
' not fit the new processor, then records the processor and shows its info text. A check box
' change rebuilds the option flags. Each pass ends by enabling or disabling the option panels
' according to the compatibility rules.
Imports Elbelia.Applications.UniversalDownload.modDeclaration

Public Class CtrlBalanceTypSelection
    ''' <summary>
    ''' Stays NONE until a check box change runs SetSelectedOptions.
    ''' </summary>
    Private deviceOptions As TDeviceOptions = TDeviceOptions.NONE
    Private deviceProcessorTyp As TProcessor = TProcessor.Processor_V850

    ''' <summary>
    ''' Update_Processor_Info indexes this array by the TProcessor value, so the four texts must
    ''' follow the enum's integer order.
    ''' </summary>
    Private processorInfoText() As String = _
        {My.Resources.CTRL_BALANCE_TYPE_INFO_V850, My.Resources.CTRL_BALANCE_TYPE_INFO_51, _
         My.Resources.CTRL_BALANCE_TYPE_INFO_161, My.Resources.CTRL_BALANCE_TYPE_INFO_RX}

#Region "Properties"
    Public ReadOnly Property optionsSelected() As TDeviceOptions
        Get
            Return deviceOptions
        End Get
    End Property

    ''' <summary>
    ''' Returns 20 MHz whenever the 10 MHz button is unchecked, even when slide-in is not selected.
    ''' </summary>
    Public ReadOnly Property SlideinFrequency() As TSlideinFrequency
        Get
            If Me.RadioButton_10mhz.Checked Then
                Return TSlideinFrequency.MHZ_10
            Else
                Return TSlideinFrequency.MHZ_20
            End If
        End Get
    End Property

    Public ReadOnly Property processorSelected() As TProcessor
        Get
            Return deviceProcessorTyp
        End Get
    End Property
#End Region

    Private Sub CheckBox_Draftshield_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles CheckBox_Draftshield.CheckedChanged, RadioButton_V850.CheckedChanged, RadioButton_51.CheckedChanged, _
        RadioButton_161.CheckedChanged, RadioButton_rx.CheckedChanged, CheckBox_SlideIn.CheckedChanged, _
        CheckBox_HeatingUnit.CheckedChanged, CheckBox_Loadcell.CheckedChanged
        If TypeOf (sender) Is Windows.Forms.RadioButton Then
            ' Each Checked change in ResetOptions raises this handler again for that box, and that
            ' re-entry rebuilds deviceOptions through SetSelectedOptions.
            ResetOptions()
            ' The processor is taken from the sender's name, not from whichever button is
            ' currently checked.
            SetSelectedProcessor(CType(sender, Windows.Forms.RadioButton))
            Update_Processor_Info()
        Else
            SetSelectedOptions()
        End If
        Update_Form_View()
    End Sub

#Region "Processor Selection"
    Private Sub SetSelectedProcessor(ByVal rb As System.Windows.Forms.RadioButton)
        Select Case rb.Name
            Case "RadioButton_V850"
                deviceProcessorTyp = TProcessor.Processor_V850
            Case "RadioButton_51"
                deviceProcessorTyp = TProcessor.Processor_51
            Case "RadioButton_161"
                deviceProcessorTyp = TProcessor.Processor_161
            Case "RadioButton_rx"
                deviceProcessorTyp = TProcessor.Processor_RX630
        End Select
    End Sub
    Private Sub Update_Processor_Info()
        ' The enum value is used directly as an array index, so a processor value outside 0 to 3
        ' would throw here.
        Me.Label_ProcessorText.Text = processorInfoText(processorSelected)
    End Sub
#End Region

#Region "Options Selection"
    Private Sub Update_Form_View()
        ' Draft shield, slide-in and heating unit need V850, and load cell needs any other
        ' processor. For example, V850 with the draft shield checked disables the heating unit and
        ' load cell panels but leaves slide-in enabled.
        Me.Panel_Draftshield.Enabled = Not CheckBox_HeatingUnit.Checked And Not CheckBox_Loadcell.Checked _
            And RadioButton_V850.Checked
        Me.Panel_SlideIn.Enabled = Not CheckBox_Loadcell.Checked And RadioButton_V850.Checked
        ' The frequency choice is only editable while slide-in is both allowed and checked.
        Me.GroupBox_SlideInFrequency.Enabled = Panel_SlideIn.Enabled And CheckBox_SlideIn.Checked

        Me.Panel_HeatingUnit.Enabled = Not CheckBox_Draftshield.Checked And Not CheckBox_Loadcell.Checked _
            And RadioButton_V850.Checked
        Me.Panel_Loadcell.Enabled = Not CheckBox_Draftshield.Checked And Not CheckBox_SlideIn.Checked _
            And Not CheckBox_HeatingUnit.Checked And Not RadioButton_V850.Checked
    End Sub
    Private Sub ResetOptions()
        ' Each assignment keeps a box's state only if it is still valid for the processor.
        ' Switching away from V850 clears the first three boxes, and switching to V850 clears load
        ' cell.
        CheckBox_Draftshield.Checked = CheckBox_Draftshield.Checked And RadioButton_V850.Checked
        CheckBox_SlideIn.Checked = CheckBox_SlideIn.Checked And RadioButton_V850.Checked
        CheckBox_HeatingUnit.Checked = CheckBox_HeatingUnit.Checked And RadioButton_V850.Checked
        CheckBox_Loadcell.Checked = CheckBox_Loadcell.Checked And Not RadioButton_V850.Checked
    End Sub
    Private Sub SetSelectedOptions()
        ' Rebuilt from scratch on each call, so unchecking a box drops its flag. Draft shield plus
        ' slide-in gives DRAFTSHIELD Or SLIDEIN.
        deviceOptions = TDeviceOptions.NONE
        If (CheckBox_Draftshield.Checked) Then
            deviceOptions = deviceOptions Or TDeviceOptions.DRAFTSHIELD
        End If
        If (CheckBox_SlideIn.Checked) Then
            deviceOptions = deviceOptions Or TDeviceOptions.SLIDEIN
        End If
        If (CheckBox_HeatingUnit.Checked) Then
            deviceOptions = deviceOptions Or TDeviceOptions.DRYERUNIT
        End If
        If (CheckBox_Loadcell.Checked) Then
            deviceOptions = deviceOptions Or TDeviceOptions.LOADCELL
        End If
    End Sub
#End Region
End Class
