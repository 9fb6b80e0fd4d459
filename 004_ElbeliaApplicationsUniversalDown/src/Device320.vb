Imports System.IO

Imports Elbelia.Tools.InterfaceForm
Imports LukeSw.Windows.Forms

Public Class Device320

	Inherits ElbeliaDevice

#Region " Declarations "

	''' <summary>
	''' {0} is the device name and {1} the first 8 characters of the software code, e.g. "XR
	''' Binary(12345678*)|12345678*".
	''' </summary>
	Private Const PROCESSOR_FILEFILTER As String = "{0} Binary({1}*)|{1}*"

#End Region 'Declarations

#Region " Properties "

	''' <summary>
	''' Get friendly device name
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared ReadOnly Property name(typ As ElbeliaDeviceTyp) As String
		Get
			Return typ.ToString()
		End Get
	End Property

	Public Sub New(typ As ElbeliaDeviceTyp)
		MyBase.New(typ, TDeviceOptions.NONE, False)

		currentSoftwareCode = defaultSoftwareCode
		Me.typ = typ
	End Sub

	Public Sub New(typ As ElbeliaDeviceTyp, ByVal software_version As String)
		Me.New(typ)

		' Only the first 8 characters are kept, the same length the file filter uses.
		currentSoftwareCode = Strings.Left(software_version, 8)
	End Sub

	Public Overrides Sub UpdateDeviceInfo()
		Dim response As String = String.Empty

		' Read information about connected balance
		If typ = ElbeliaDeviceTyp.XR Then
			response = modDownload_C161.modDownload_C161_ReadSoftwareFromEeprom()
		Else
			response = modDownload_51.modDownload_51_ReadSoftwareFromEeprom()
		End If

		' An empty answer keeps the previous software code and leaves deviceAnswered unchanged.
		If response = String.Empty Then Return

		deviceAnswered = True
		currentSoftwareCode = response
		deviceOptions = TDeviceOptions.NONE
	End Sub

	''' <summary>To retrieve the correct default line settings for the interface.</summary>
	''' <returns>The string containing the default settings.</returns>
	Public Overrides Function GetInterfaceDefaultString() As String
		' Read as baud rate, data bits, parity, stop bits and handshake, the same order as the
		' TInterfaceSetting arguments below.
		Return "600,7,Even,One,None"
	End Function

	Public Overrides Function ToString() As String
		Return name(typ)
	End Function


#End Region 'Properties

#Region " Public Methods "

	''' <summary>
	''' Executes an query on a binary to ensure the correct device was connected.
	''' </summary>
	Public Function VerifyConnectedBalance() As Integer

		' Setup a couple variables to hold the product information
		Dim response As String = String.Empty
		' Return codes: 1 means the selected model is connected, 2 means a smartbox or another
		' model, and 0 means no balance was found or the user cancelled.
		Dim balanceVersion As String = String.Empty
		Dim smartboxConnected As ElbeliaDevice
		Dim smartbox As Boolean = False

		smartboxConnected = Nothing

		Try

			'' smartbox OR XR balance
			' Try to read the balance information (special command using XR devices)
			If modSerialport_SendReceiveCommand("#BID", response, 2000, 4) Then
				' Read the response data
				If response(0) = "#"c OrElse response.IndexOf("XB") = 0 Then
					' A reply starting with "#" or "XB" marks an XR balance. Leftover bytes are
					' flushed so the plain BID reply is not mixed with them.
					modSerialport_ReadAllBytes()

					modSerialport_SendReceiveCommand("BID", response, 5000, 4)

					Dim s() As String = response.Split(New String() {"" & vbCr & "" & vbLf & ""}, StringSplitOptions.RemoveEmptyEntries)
					' The version is on the third non-empty line. Fewer lines throw into the
					' generic catch below.
					balanceVersion = s(2)
					' Skips the command-line probe, so the port settings stay unchanged.
					Exit Try
				ElseIf response.Length > 10 Then ' device is smartbox
					' A longer reply of any other kind is taken as a smartbox.
					smartbox = True
					Exit Try
				End If
			End If

			'' commandline balance

			' Change the serialport settings to default possible settings
			Dim probeSetting As New TInterfaceSetting(sp.PortName, 19200, 8, IO.Ports.Parity.None, IO.Ports.StopBits.One, IO.Ports.Handshake.None)
			' Command-line balances are probed at 19200 baud, 8 data bits, no parity and one stop
			' bit.
			modSerialport_ChangeSettings(probeSetting, TPortChangeOptions.None)

			' Clean the command input of the balance
			modSerialport_SendLine(vbNewLine)
			' The blank line clears any partial input, and the wait lets the balance answer before
			' its reply is discarded, so the CID reply starts clean.
			delay_ms(200)
			modSerialport_ReadAllBytes()

			' Read the current identification number
			If modSerialport_SendReceiveCommand("CID", response, 2000, 1) Then
				' "X0X" in the identification reply marks a smartbox.
				If response.Contains("X0X") Then
					smartbox = True
				ElseIf Not response = String.Empty Then
					balanceVersion = modDownload_51_ReadSoftwareFromEeprom()
				End If
			End If

			' Reset changes to serialportsettings when no balance was found
			If balanceVersion = String.Empty Then modSerialport_ChangeSettings(probeSetting, TPortChangeOptions.Restore)

		Catch ocEx As CancelException
			Return 0

		Catch ex As Exception
			' Load a default setting that should work for most of the auto detection system
			Dim setting = TInterfaceSetting.AssignFromString(My.Settings.serialPortSetting)
			' Errors other than cancelling restore the saved port settings and fall through to the
			' checks below.
			setting.AssignToSerialport(sp)
		End Try

		If smartbox Then
			VDialog.Show(frmUniversalDownload, "Cannot download over Smartbox. Please disconnect Smartbox and try again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Return 2
		ElseIf balanceVersion = String.Empty Then
			VDialog.Show(frmUniversalDownload, "No Balance found on selected Port. Please check your Interface Settings.", "No Device found", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Return 0
		End If

		smartboxConnected = GetDeviceFromSoftwareVersion(balanceVersion)

		' Device320.Equals compares only typ.
		If selectedDevice.Equals(smartboxConnected) Then
			' The software code is stored only when the connected balance matches.
			currentSoftwareCode = balanceVersion
			deviceAnswered = True

			Return 1
		Else
			Dim msg As String = String.Format(My.Resources.MESSAGE_DEVICE_INCORRECT, sp.PortName, selectedDevice.ToString())
			VDialog.Show(frmUniversalDownload, msg, "", MessageBoxButtons.OK, MessageBoxIcon.Error)

			Return 2
		End If
	End Function

	Public Overrides Function Equals(ByVal device As Object) As Boolean
		' Objects that are not Device320 are never equal, even with the same typ.
		If Not TypeOf device Is Device320 Then Return False

		Dim _typ As ElbeliaDeviceTyp = CType(device, Device320).typ
		Return _typ = typ
	End Function

	Public Overrides Sub DownloadProcessorFile(data As Object, file As Object)
		Dim binary As BinaryFile = CType(file, BinaryFile)
		If typ = ElbeliaDeviceTyp.XR Then
			modDownload_C161.modDownload_DownloadC161(binary, selectedDevice.isSmartboxConnected)
		Else
			modDownload_51.modDownload_Download51(binary, modDownload_51.TDevice51.T_STANDARD)
		End If
	End Sub

	''' <summary>
	''' Finds a file compatible with the bl warm that we are currently working with.
	''' </summary>
	''' <returns>The correct file if available, otherwise nothing.</returns>
	''' <remarks></remarks>
	Public Overrides Function GetProcessorDownloadFile() As FileInfo
		Dim file As FileInfo = Nothing

		' reduce the software version to the type information
		Dim FilterIndex As String = Strings.Left(currentSoftwareCode, 8)

		' "All Files" is added so any file can be picked; isValidProcessorFile still checks the
		' chosen file.
		Dim strExtention As String = String.Format(PROCESSOR_FILEFILTER, name(typ), FilterIndex)
		strExtention = strExtention + "|All Files(*.*)|*.*"

		Dim filename As String = modTools_OpenFileDialog(My.Settings.openFileDlg_mainDevice, strExtention, AddressOf isValidProcessorFile)

		If filename <> String.Empty Then
			' open the selected file
			file = New FileInfo(filename)
		End If

		Return file
	End Function

	''' <summary>
	''' Finds a file compatible with the bl warm that we are currently working with downloading it from portal.
	''' </summary>
	''' <returns>The correct file if available, otherwise nothing.</returns>
	Public Overrides Function GetProcessorFileOnline() As FileInfo
		' The online lookup and the compatibility check use 6 characters, while the dialog filter
		' uses 8.
		Dim filename As String = modWeb_DownloadFile(Left(currentSoftwareCode, 6))
		Return If(filename = String.Empty, Nothing, New FileInfo(filename))
	End Function

	Public Function isValidProcessorFile(filename As String) As Boolean
		Return isCompatible(Left(currentSoftwareCode, 6), filename)
	End Function

	Public Overrides Function Option_GetOptionFile(ByVal deviceOption As TDeviceOptions) As FileInfo
		' This device has no option files, so both option lookups always return Nothing.
		Dim file As FileInfo = Nothing

		Return file
	End Function


	Public Overrides Function Option_GetOptionFileOnline(ByVal deviceOption As TDeviceOptions) As FileInfo
		Dim file As FileInfo = Nothing

		Return file
	End Function

#End Region 'Public Methods

End Class
