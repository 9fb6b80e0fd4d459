Option Strict On
Option Explicit On

Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        ''' <summary>
        ''' Saves the settings when the application shuts down (MyApplication.SaveMySettingsOnExit).
        ''' </summary>
        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub

        ''' <summary>
        ''' Mono writes a setting that still holds its default value as empty text, so every value
        ''' is assigned once before saving and is written as it is.
        ''' </summary>
        Public Overrides Sub Save()
            For Each setting As Global.System.Configuration.SettingsProperty In Properties
                Me(setting.Name) = Me(setting.Name)
            Next
            MyBase.Save()
        End Sub

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("COM1,9600,8,None,One,None")>  _
        Public Property serialPortSetting() As String
            Get
                Return CType(Me("serialPortSetting"),String)
            End Get
            Set
                Me("serialPortSetting") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property openFileDlg_mainDevice() As String
            Get
                Return CType(Me("openFileDlg_mainDevice"),String)
            End Get
            Set
                Me("openFileDlg_mainDevice") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property openFileDlg_draftshield() As String
            Get
                Return CType(Me("openFileDlg_draftshield"),String)
            End Get
            Set
                Me("openFileDlg_draftshield") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property openFileDlg_dryerUnit() As String
            Get
                Return CType(Me("openFileDlg_dryerUnit"),String)
            End Get
            Set
                Me("openFileDlg_dryerUnit") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property openFileDlg_language() As String
            Get
                Return CType(Me("openFileDlg_language"),String)
            End Get
            Set
                Me("openFileDlg_language") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property openFileDlg_loadcell() As String
            Get
                Return CType(Me("openFileDlg_loadcell"),String)
            End Get
            Set
                Me("openFileDlg_loadcell") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property OpenFileDlg_otherDevice() As String
            Get
                Return CType(Me("OpenFileDlg_otherDevice"),String)
            End Get
            Set
                Me("OpenFileDlg_otherDevice") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property prop_downloadLocation() As String
            Get
                Return CType(Me("prop_downloadLocation"),String)
            End Get
            Set
                Me("prop_downloadLocation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Logging_Enable() As Boolean
            Get
                Return CType(Me("Logging_Enable"),Boolean)
            End Get
            Set
                Me("Logging_Enable") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property DropDown_Main_Checked() As Boolean
            Get
                Return CType(Me("DropDown_Main_Checked"),Boolean)
            End Get
            Set
                Me("DropDown_Main_Checked") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property DropDown_SlideIn_Checked() As Boolean
            Get
                Return CType(Me("DropDown_SlideIn_Checked"),Boolean)
            End Get
            Set
                Me("DropDown_SlideIn_Checked") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property DropDown_Drafshield_Checked() As Boolean
            Get
                Return CType(Me("DropDown_Drafshield_Checked"),Boolean)
            End Get
            Set
                Me("DropDown_Drafshield_Checked") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property DropDown_HeatingUnit_Checked() As Boolean
            Get
                Return CType(Me("DropDown_HeatingUnit_Checked"),Boolean)
            End Get
            Set
                Me("DropDown_HeatingUnit_Checked") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property DropDown_Loadcell_Checked() As Boolean
            Get
                Return CType(Me("DropDown_Loadcell_Checked"),Boolean)
            End Get
            Set
                Me("DropDown_Loadcell_Checked") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property DropDown_Language_Checked() As Boolean
            Get
                Return CType(Me("DropDown_Language_Checked"),Boolean)
            End Get
            Set
                Me("DropDown_Language_Checked") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Elbelia.Applications.UniversalDownload.My.MySettings
            Get
                Return Global.Elbelia.Applications.UniversalDownload.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
