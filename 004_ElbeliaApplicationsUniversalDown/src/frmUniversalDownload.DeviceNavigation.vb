Imports Elbelia.Applications.UniversalDownload.modDeclaration
Imports Elbelia.Tools.InterfaceForm
Imports Elbelia.Tools

Partial Public Class frmUniversalDownload
    Inherits System.Windows.Forms.Form

#Region "Device Navigation - SelectDevice/Interface/Balance"

	''' <summary>
	''' get state download mode
	''' </summary>
	''' <value>true if download mode</value>
	Public ReadOnly Property isDownloadMode() As Boolean
		Get
			' Exposes the runDownload flag read-only, so callers can check for a running download
			' but cannot change it.
			Return runDownload
		End Get
	End Property

	''' <summary>
	''' get state serial port auto setting mode
	''' </summary>
	''' <value>true if auto setting mode</value>
	Public ReadOnly Property isAutoSettingsMode() As Boolean
		Get
			' Reads the check box directly and keeps no separate copy, so the result always
			' matches what the user currently sees.
			Return CheckBox_Interface_AutoSettings.Checked
		End Get
	End Property

	''' <summary>
	''' get language option of device
	''' </summary>
	''' <value>device language option</value>
	Public ReadOnly Property device_language() As modDeclaration.TLanguageOptions
		Get
			' Returns the stored language_options value unchanged.
			Return language_options
		End Get
	End Property

	''' <summary>
	''' Initialize ListBox_DeviceList for balance selection
	''' </summary>
	''' <remarks>Global access</remarks>
	Public Sub InitBalancesForSelection()

		' The order of these Add calls is the order shown in the list, and index 0 in
		' InitBalancesForSelection refers to XB. Items.Add does not skip duplicates, so this
		' method is meant to run once per list; a second call would append the whole set again.
		ListBox_DeviceList.Items.Add(ElbeliaDeviceTyp.XB)
		ListBox_DeviceList.Items.Add(ElbeliaDeviceTyp.LX_LS)
		ListBox_DeviceList.Items.Add(ElbeliaDeviceTyp.ES)
		ListBox_DeviceList.Items.Add(ElbeliaDeviceTyp.EP)
		ListBox_DeviceList.Items.Add(ElbeliaDeviceTyp.EM120)
		ListBox_DeviceList.Items.Add(ElbeliaDeviceTyp.XM50)
		ListBox_DeviceList.Items.Add(ElbeliaDeviceTyp.XM60)
		ListBox_DeviceList.Items.Add(ElbeliaDeviceTyp.XM120)
		ListBox_DeviceList.Items.Add(ElbeliaDeviceTyp.XR)
		ListBox_DeviceList.Items.Add(ElbeliaDeviceTyp.XT)
		ListBox_DeviceList.Items.Add(ElbeliaDeviceTyp.IBK_ITK_ISK)
		ListBox_DeviceList.Items.Add(ElbeliaDeviceTyp.Smartbox)
		ListBox_DeviceList.Items.Add(ElbeliaDeviceTyp.Advanced)

		' Selects the first entry so a device is always chosen after the list is filled. Setting
		' SelectedIndex raises the list's SelectedIndexChanged event, so its handler runs here as
		' well. This line relies on the Add calls above, because index 0 on an empty list throws.
		ListBox_DeviceList.SelectedIndex = 0

	End Sub

	''' <summary>
	''' Update select device view (Listbox without balance selection)
	''' </summary>
	Public Sub SelectDevice_UpdateView()

		' Before any device has been chosen, selectedDevice is Nothing and the list keeps its
		' current selection instead of being given an empty item.
		If selectedDevice IsNot Nothing Then
			ListBox_DeviceList.SelectedItem = selectedDevice
		End If

		' The interface view is rebuilt from the string saved in My.Settings.serialPortSetting. It
		' therefore shows the last stored port settings, not a value held by this form.
		Update_Interface_Info( _
					 TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting))

		' Leaves the status line empty each time this view is refreshed.
		StatusLine_ClearAll()

	End Sub

#End Region

End Class
