Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The update client's application settings: the address of the update web service. The host
    ''' program's config file may name another address under applicationSettings/My.MySettings.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost:8088/UpdateService/updateservice.asmx")>
        Public ReadOnly Property RenroTia_UpdateClient_UpdateService_updateservice() As String
            Get
                Return CType(Me("RenroTia_UpdateClient_UpdateService_updateservice"), String)
            End Get
        End Property
    End Class
End Namespace
