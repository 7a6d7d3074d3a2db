Namespace My

    ' Settings of ElvaRo (app.config, section applicationSettings/ElvaRo.My.MySettings).
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ' Address of the live-update web service. The code holds none of its own: the default is the
        ' stand-in service on this machine (stubs/LiveUpdate).
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8086/ServizioLiveUpdate.asmx")>
        Public ReadOnly Property ElvaRo_WebServiceLiveUpdate_ServizioLiveUpdate() As String
            Get
                Return CType(Me("ElvaRo_WebServiceLiveUpdate_ServizioLiveUpdate"), String)
            End Get
        End Property
    End Class

End Namespace
