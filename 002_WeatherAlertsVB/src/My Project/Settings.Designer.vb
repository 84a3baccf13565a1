Option Strict On
Option Explicit On

Namespace My

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' The address of the GlobalWeather service, from the program's config file: the stand-in under
        ''' stubs/, served on this machine by ./web.sh.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8080/GlobalWeather/GlobalWeather.asmx")> _
        Public ReadOnly Property WeatherAlerts_VB_net_webservicex_GlobalWeather() As String
            Get
                Return CType(Me("WeatherAlerts_VB_net_webservicex_GlobalWeather"), String)
            End Get
        End Property
    End Class
End Namespace
