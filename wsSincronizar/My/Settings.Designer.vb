Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The setting the proxy's constructor reads (its copy is BelteVel's). Callers set Url from their own
    ''' settings after construction; an exe's App.config may set it under applicationSettings/My.MySettings.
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
         Global.System.Configuration.DefaultSettingValueAttribute("https://sync.example/wsFactLocal/Sincronizar.asmx")>
        Public ReadOnly Property BelteVel_wsSincronizar_Sincronizar() As String
            Get
                Return CType(Me("BelteVel_wsSincronizar_Sincronizar"), String)
            End Get
        End Property
    End Class
End Namespace
