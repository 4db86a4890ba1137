Namespace My

    ' The project's settings; their values stand in App.config.
    <Global.System.Configuration.SettingsProviderAttribute(GetType(Global.System.Configuration.LocalFileSettingsProvider))> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' The connection descriptor that createConnectionString splits on °, stored as
        ''' StringObfuscate.UnObfuscateString reads it.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0°127.0.0.2°xperia°xperia°xperia°3306")> _
        Public ReadOnly Property Anmeldung() As String
            Get
                Return CType(Me("Anmeldung"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.XperiaUpdateChecker.My.MySettings
            Get
                Return Global.XperiaUpdateChecker.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
