Option Strict On
Option Explicit On

Namespace My

    ' Settings of the program (app.config, section applicationSettings/Esterometro2021.My.MySettings).
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ' Address of the SdI "dati-fattura" service.
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://servizi.fatturapa.it/dati-fattura")>
        Public ReadOnly Property IndirizzoSdI() As String
            Get
                Return CType(Me("IndirizzoSdI"), String)
            End Get
        End Property

        ' Address of the SdI test service.
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://testservizi.fatturapa.it/dati-fattura")>
        Public ReadOnly Property IndirizzoSdITest() As String
            Get
                Return CType(Me("IndirizzoSdITest"), String)
            End Get
        End Property

        ' Folder of the Entratel-Multifile signer.
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("C:\WelvaNor\Java\Entratel-Multifile")>
        Public ReadOnly Property CartellaEntratelMF() As String
            Get
                Return CType(Me("CartellaEntratelMF"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.Esterometro2021.My.MySettings
            Get
                Return Global.Esterometro2021.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
