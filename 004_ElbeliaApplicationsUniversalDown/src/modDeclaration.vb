' Holds the constants, flag enums, shared state and small structures used across the download and
' serial code. cancelCurrentAction and selectedDevice are module-level fields that any form or
' module reads and writes directly, so their values persist between operations. deviceImageList
' maps device types to picture resources. TTaskListItem bundles a download_delegate with the
' arguments needed to call it.
Imports System.Collections.Generic
Imports System.Windows.Forms

Public Module modDeclaration

#Region "Constant / Enum / Struct"
    Public Const FILTER_ALLFILES_STRING As String = "All Files(*.*)|*.*"

    ''' <summary>
    ''' The ASCII ACK (0x06) and NACK (0x15) control characters, each as a one-character string.
    ''' </summary>
    Public Const ACK As String = Chr(&H6)
    Public Const NACK As String = Chr(&H15)

    ''' <summary>
    ''' The cancel button of frmWorkInProgress sets this flag, and the download steps poll it and
    ''' stop at their next check. It stays True until a Show with a cancel button resets it.
    ''' </summary>
    Public cancelCurrentAction As Boolean = False

    Public selectedDevice As ElbeliaDevice = Nothing

    
    ''' <summary>
    ''' XM66 has no entry, so the indexer throws KeyNotFoundException for that type.
    ''' </summary>
    Public deviceImageList As New Dictionary(Of ElbeliaDeviceTyp, Image) From {{ElbeliaDeviceTyp.LX_LS, My.Resources.LX_360}, {ElbeliaDeviceTyp.EP, My.Resources.EP_360}, {ElbeliaDeviceTyp.ES, My.Resources.ES_360}, {ElbeliaDeviceTyp.EM120, My.Resources.EM_120}, {ElbeliaDeviceTyp.XM50, My.Resources.XM_50}, {ElbeliaDeviceTyp.XM60, My.Resources.XM_60}, {ElbeliaDeviceTyp.XM120, My.Resources.XM_120}, {ElbeliaDeviceTyp.XR, My.Resources.XR_320}, {ElbeliaDeviceTyp.XB, My.Resources.XB_320}, {ElbeliaDeviceTyp.XT, My.Resources.XT_320}, {ElbeliaDeviceTyp.IBK_ITK_ISK, My.Resources.Terminal_490}, {ElbeliaDeviceTyp.Smartbox, My.Resources.Smartbox}, {ElbeliaDeviceTyp.Advanced, My.Resources.OtherDevice}}

#Region "Device Enums"
    ''' <summary>
    ''' Bit flags stored in one byte, so states combine: RUNNING Or MENU is 6, and OFF (0) means no
    ''' bit is set.
    ''' </summary>
    <Flags()> _
    Public Enum TDeviceState As Byte
        OFF = 0
        INIT = 1
        RUNNING = 2
        MENU = 4
        BUSY = 8
        STANDBY = 16
        MSGBOX = 32
        PRODUCTION = 64
        SERVICE = 128
    End Enum

    <Flags()> _
    Public Enum TDeviceOptions
        NONE = 0
        DRAFTSHIELD = 1
        SLIDEIN = 2
        LANGUAGE = 4
        DRYERUNIT = 8
        LOADCELL = 16
    End Enum

    Public Enum TDeviceCmd
        OFF

        STATE
        BID
        BID3
        SISTATE
        SIID
        DSSTATE
        DSID

        P0
        ACK1
        ACK0

        WEEPW
        DOWNLOAD
        PIDOWNLOAD
        BT0
        BT1
        N
        WFADDR
    End Enum

    Public Enum TExtention
        NONE
        DRAFTSHIELD
        SLIDEIN
        HEATINGUNIT
    End Enum

    Public Enum ElbeliaDeviceTyp
        XB
        LX_LS
        ES
        EP
        EM120
        XM50
        XM60
        XM66
        XM120
        XR
        XT
        IBK_ITK_ISK
        Smartbox
        Advanced
    End Enum

    Public Enum T490InternTyp
        IBK
        ISK
        ITK
    End Enum

    ''' <summary>
    ''' What modSerialport_WaitResponce returns.
    ''' </summary>
    Public Enum TReturnValue
        ''' <summary>
        ''' RT_Timeout is 0, so a TReturnValue left at its default value reads as a timeout.
        ''' </summary>
        RT_Timeout = 0
        RT_OK = 1
        RT_Wrong = 2
    End Enum

    Public Enum TSerialCommandResponce
        OK = 1
    End Enum

    ''' <summary>
    ''' Modes of modSerialport_SetTransfer: Command restores the stored setting, Transfer is
    ''' TRANSFER2 (57600 baud).
    ''' </summary>
    Public Enum TTransferMode
        Command = 0
        Transfer = 2
    End Enum

    Public Enum TProcessor
        Processor_V850
        Processor_51
        Processor_161
        Processor_RX630
    End Enum


#End Region

    Public Structure TLanguageOptions
        Dim deviceList() As String
        Dim newList As String()
        Dim deviceVersion As TLanguageVersion
        Dim isUnicodeCharset As Boolean

        Public Sub New(ByVal currentLanguages As String())
            ' ReDim newList(4) creates five slots, indices 0 to 4. deviceList keeps a reference to
            ' the caller's array, not a copy of it.
            ReDim newList(4)
            deviceList = currentLanguages
        End Sub
    End Structure

    Public Structure TTaskListItem
        Dim downloadDelegate As download_delegate
        Dim data As Object
        Dim file As Object

        ''' <summary>
        ''' The item carries everything needed to call downloadDelegate(data, file).
        ''' </summary>
        Public Sub New(ByVal downloadFunc As download_delegate, ByVal data As Object, ByVal file As Object)
            downloadDelegate = downloadFunc
            Me.data = data
            Me.file = file
        End Sub

        Public Sub New(ByVal downloadFunc As download_delegate, ByVal file As Object)
            downloadDelegate = downloadFunc
            Me.file = file
            ' data becomes String.Empty, not Nothing, so a callee that uses it as a string gets an
            ' empty value.
            data = String.Empty
        End Sub
    End Structure


#End Region

    Public Delegate Function ValidateFilename_Callback(ByVal name As String) As Boolean
    Public Delegate Sub download_delegate(ByVal data As Object, ByVal file As Object)


End Module
