Namespace My

    ' The activation service's address; the program's .config may point it elsewhere (applicationSettings).
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default] As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.attivazioni.example/ServiceEsterometro2021.asmx")>
        Public ReadOnly Property RegistrazioneEsterometro2021_WebServiceServizioAttivazioni_ServiceEsterometro2021 As String
            Get
                Return CType(Me("RegistrazioneEsterometro2021_WebServiceServizioAttivazioni_ServiceEsterometro2021"), String)
            End Get
        End Property
    End Class

End Namespace
