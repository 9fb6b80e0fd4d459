Option Strict On
Option Explicit On

Namespace My

    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property openFile_Path() As String
            Get
                Return CType(Me("openFile_Path"),String)
            End Get
            Set
                Me("openFile_Path") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property saveFile_Path() As String
            Get
                Return CType(Me("saveFile_Path"),String)
            End Get
            Set
                Me("saveFile_Path") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.Elbelia.Tools.LanguageConverter.My.MySettings
            Get
                Return Global.Elbelia.Tools.LanguageConverter.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
